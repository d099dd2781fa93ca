Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection
Imports MySql.Data.MySqlClient

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Opens frmMain as the program does, with the settings pointed at this machine, and reaches the
''' form's private members as its handlers do.
''' </summary>
Module Helpers
    Sub UseTestSettings(ByVal port As Integer)
        My.Settings.location = "Test Location"
        My.Settings.tcphost = "127.0.0.1"
        My.Settings.tcpport = port.ToString()
        My.Settings.databasehost = "localhost"
        My.Settings.connectatstartup = False
    End Sub

    Function StartForm(ByVal port As Integer) As frmMain
        UseTestSettings(port)
        Dim f As New frmMain()
        f.Show()
        Return f
    End Function

    ''' <summary>A hex code of its own for each test, so rows left by an earlier run don't count.</summary>
    Function NewHex() As String
        Return Guid.NewGuid().ToString("N").Substring(0, 6).ToUpper()
    End Function

    Function GetField(ByVal f As Object, ByVal name As String) As Object
        Return f.GetType().GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)
    End Function

    Sub CallPrivate(ByVal f As Object, ByVal name As String, ByVal e As EventArgs)
        f.GetType().GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, New Object() {f, e})
    End Sub

    ''' <summary>Pumps the form's messages until the condition holds, for fifteen seconds at most.</summary>
    Function WaitFor(ByVal condition As Func(Of Boolean)) As Boolean
        Dim until As DateTime = Now.AddSeconds(15)
        While Not condition() And Now < until
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
        Return condition()
    End Function

    Function IsClosed(ByVal client As TcpClient) As Boolean
        Return client.GetStream().Read(New Byte(0) {}, 0, 1) = 0
    End Function

    Function CountRows(ByVal table As String, ByVal hex As String, Optional ByVal squawk As String = Nothing) As Integer
        Using conn As New MySqlConnection("Server=localhost;Database=modeslogger;Uid=modeslogger;Pwd=modeslogger")
            conn.Open()
            Using cmd As New MySqlCommand("SELECT COUNT(*) FROM " & table & " WHERE Hex = @hex" & If(squawk Is Nothing, "", " AND Squawk = @squawk"), conn)
                cmd.Parameters.AddWithValue("@hex", hex)
                cmd.Parameters.AddWithValue("@squawk", squawk)
                Return CInt(cmd.ExecuteScalar())
            End Using
        End Using
    End Function
End Module

''' <summary>A receiver's feed on loopback, for the listener to connect to.</summary>
Class Feed
    Implements IDisposable
    Public Listener As New TcpListener(IPAddress.Loopback, 0)
    Public Client As TcpClient

    Sub New()
        Listener.Start()
    End Sub

    ReadOnly Property Port As Integer
        Get
            Return CType(Listener.LocalEndpoint, IPEndPoint).Port
        End Get
    End Property

    Sub Accept()
        Dim pending = Listener.AcceptTcpClientAsync()
        WaitFor(Function() pending.IsCompleted)
        Client = pending.Result
        Client.ReceiveTimeout = 5000
    End Sub

    ''' <summary>Each call is its own write, so a line cut between two calls arrives in two reads.</summary>
    Sub Send(ByVal lines As String)
        Dim bytes() As Byte = Text.Encoding.ASCII.GetBytes(lines)
        Client.GetStream().Write(bytes, 0, bytes.Length)
        Threading.Thread.Sleep(100)
    End Sub

    Sub Dispose() Implements IDisposable.Dispose
        If Client IsNot Nothing Then Client.Close()
        Listener.Stop()
    End Sub
End Class
