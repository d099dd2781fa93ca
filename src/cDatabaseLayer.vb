Imports MySql.Data.MySqlClient

''' <summary>
''' Sends statements to the MySQL/MariaDB server named in the settings. A statement that
''' executeNonQuery or executeNonQuery3 cannot send is kept in _sqlqueue for verwerkQueue.
''' </summary>
Public Class cDatabaseLayer
    Public _sqlqueue As New Queue(Of String)

    Private Function connectionString() As String
        Dim builder As New MySqlConnectionStringBuilder()
        builder.Server = My.Settings.databasehost
        builder.Database = My.Settings.databasename
        builder.UserID = My.Settings.databaseuser
        builder.Password = My.Settings.databasepassword
        builder.AllowLoadLocalInfile = True
        Return builder.ConnectionString
    End Function

    Public Sub executeNonQuery(ByVal strSQL As String)
        If Not executeNonQuery2(strSQL) Then
            _sqlqueue.Enqueue(strSQL)
        End If
    End Sub

    ''' <summary>
    ''' Returns True when the statement ran and False when it did not.
    ''' </summary>
    Public Function executeNonQuery2(ByVal strSQL As String) As Boolean
        Try
            Using conn As New MySqlConnection(connectionString())
                conn.Open()
                Using cmd As New MySqlCommand(strSQL, conn)
                    cmd.ExecuteNonQuery()
                End Using
            End Using
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Sub executeNonQuery3(ByVal strSQL As String)
        executeNonQuery(strSQL)
    End Sub
End Class
