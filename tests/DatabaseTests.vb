Imports System.Data

''' <summary>The minute's write to MariaDB, and the queue while the database is down.</summary>
Public Class DatabaseTests
    ''' <summary>
    ''' Feeds two lines straight to the form's handler, with no socket: MSG,1 gives the callsign,
    ''' and MSG,3 gives altitude 35000 and a position.
    ''' </summary>
    Private Sub Hear(ByVal f As frmMain, ByVal hex As String)
        f.DataArrivedFromPort(Nothing, New SocketEventArgs("MSG,1,1,1," & hex & ",1,2026/12/15,12:00:00.000,2026/12/15,12:00:00.000,KLM1234,,,,,,,,0,0,0,0"))
        f.DataArrivedFromPort(Nothing, New SocketEventArgs("MSG,3,1,1," & hex & ",1,2026/12/15,12:00:01.000,2026/12/15,12:00:01.000,,35000,,,52.30800,4.76400,,,0,0,0,0"))
    End Sub

    <Fact>
    Public Sub Each_minute_writes_the_aircraft_heard_to_the_three_tables_and_drops_the_old_ones()
        ' Three new codes: one heard now, one gone quiet, one last heard a year ago.
        Dim heard As String = NewHex()
        Dim old As String = NewHex()
        Dim lastYear As String = NewHex()
        Using f As frmMain = StartForm(0)
            Hear(f, heard)
            Hear(f, old)
            Hear(f, lastYear)
            Dim aircraft As DataTable = GetField(f, "ModeSTable")
            ' Twenty-one minutes without news puts this aircraft past the point at which the
            ' minute's write drops it.
            aircraft.Rows.Find(old)("LastUpdate") = Now.AddMinutes(-21)
            ' Older by a year, though its text sorts after today's.
            aircraft.Rows.Find(lastYear)("LastUpdate") = New Date(Now.Year - 1, 12, 31, 23, 59, 59)

            ' Two minutes in a row: the second must not add a second row for the aircraft.
            For minute As Integer = 1 To 2
                CallPrivate(f, "Timer4_Tick", EventArgs.Empty)
                Assert.StartsWith("Last insert: ", f.StateDatabase.Text)
                For Each table As String In {"LATLON", "liveid", "status"}
                    Assert.Equal(1, CountRows(table, heard))
                    Assert.Equal(0, CountRows(table, old) + CountRows(table, lastYear))
                Next
                ' No squawk was heard, so the row holds ---.
                Assert.Equal(1, CountRows("LATLON", heard, "---"))
            Next
        End Using
    End Sub

    <Fact>
    Public Sub Database_out_of_reach_fails_the_minute_and_the_kept_statements_are_sent_again()
        Dim hex As String = NewHex()
        Using f As frmMain = StartForm(0)
            Hear(f, hex)
            ' Nothing listens for MariaDB at this loopback address.
            My.Settings.databasehost = "127.0.0.2"
            ' Runs the write directly; with the database out of reach, it must report failure and
            ' keep its statements.
            f.VerwerkLatLon()
            Assert.StartsWith("Last insert failed! ", f.StateDatabase.Text)
            Dim dbl As cDatabaseLayer = GetField(f, "_dbl")
            Assert.Equal(2, dbl._sqlqueue.Count)

            ' The kept statements load LatLon.txt and MSG6.txt, which are on disk again by then.
            IO.File.WriteAllText(Application.StartupPath & "\LatLon.txt", hex & "|Test Location|2026/12/15|12:00:00.000|52.30800|4.76400|---|KLM1234|35000|---" & vbLf)
            IO.File.WriteAllText(Application.StartupPath & "\MSG6.txt", hex & "|Test Location|2026/12/15|12:00:00.000|---|---|35000" & vbLf)
            My.Settings.databasehost = "localhost"
            ' Timer3's tick must empty the queue; WaitFor pumps messages meanwhile, for up to
            ' fifteen seconds.
            CallPrivate(f, "Timer3_Tick", EventArgs.Empty)
            Assert.True(WaitFor(Function() dbl._sqlqueue.Count = 0))
            Assert.Equal(1, CountRows("LATLON", hex))
            Assert.Equal(1, CountRows("status", hex))
            ' Removed so that no later run loads these rows again.
            IO.File.Delete(Application.StartupPath & "\LatLon.txt")
            IO.File.Delete(Application.StartupPath & "\MSG6.txt")
        End Using
    End Sub
End Class
