Imports System.Data

''' <summary>Start logging, the connection watch and Stop logging, on a feed on loopback.</summary>
Public Class ListenerTests
    ''' <summary>
    ''' Returns a form that is logging on the feed; the labels change only after the form handles
    ''' the connect, so messages are pumped until they do.
    ''' </summary>
    Private Function StartLogging(ByVal feed As Feed) As frmMain
        Dim f As frmMain = StartForm(feed.Port)
        f.mnuStartLogging.PerformClick()
        feed.Accept()
        Assert.True(WaitFor(Function() f.statPortConnection.Text = "Hardware connected"))
        Assert.EndsWith("Connected to Hardware", f.lblEventBox.Text)
        Return f
    End Function

    <Fact>
    Public Sub StartLogging_fills_the_table_and_labels_with_lines_cut_across_reads()
        Dim hex As String = NewHex()
        Using feed As New Feed(), f As frmMain = StartLogging(feed)
            ' The MSG,3 line is cut inside its latitude; the rest comes in the next write, and the
            ' line must still be read whole as 52.30800.
            feed.Send("AIR,,1,1," & hex & ",1,2026/12/15,12:00:00.000,2026/12/15,12:00:00.000" & vbCrLf & "MSG,3,1,1," & hex & ",1,2026/12/15,12:00:01.000,2026/12/15,12:00:01.000,,35000,,,52.30")
            feed.Send("800,4.76400,,,0,0,0,0" & vbCrLf & "ID,,1,1," & hex & ",1,2026/12/15,12:00:02.000,2026/12/15,12:00:02.000,KLM1234" & vbCrLf)
            ' The row must still show the MSG,3 values afterwards, so this line's altitude 1000
            ' and position 51, 4 must not replace them.
            feed.Send("MSG,5,1,1," & hex & ",1,2026/12/15,12:00:03.000,2026/12/15,12:00:03.000,,1000,,,51.00000,4.00000,,,0,0,0,0" & vbCrLf)

            Assert.True(WaitFor(Function() f.txthexcall.Text = hex & " & KLM1234"))
            Assert.Equal(hex, f.txtHex.Text)
            Dim row As DataRow = CType(GetField(f, "ModeSTable"), DataTable).Rows.Find(hex)
            Assert.Equal({"52.30800", "4.76400", "35000", "KLM1234"}, {row("Lat"), row("Lng"), row("Alt"), row("Callsign")})
            f.mnuStopLogging.PerformClick()
        End Using
    End Sub

    <Fact>
    Public Sub Feed_going_away_turns_the_status_red_and_checkPort_and_the_renewal_connect_again()
        Using feed As New Feed(), f As frmMain = StartLogging(feed)
            ' Closing the feed's side makes the listener read zero bytes and end.
            feed.Client.Close()
            Assert.True(WaitFor(Function() f.statPortConnection.Text = "Hardware disconnected"))
            Assert.EndsWith("Disconnected from Hardware", f.lblEventBox.Text)

            f.checkPort()
            feed.Accept()
            Assert.True(WaitFor(Function() f.statPortConnection.Text = "Hardware connected"))

            ' The renewal must close this connection, which then reads zero bytes, and then
            ' connect anew.
            Dim renewed = feed.Client
            f.porttimer_disconnect_connect_callback(Nothing)
            Assert.True(IsClosed(renewed))
            feed.Accept()
            Assert.True(WaitFor(Function() f.statPortConnection.Text = "Hardware connected"))
            f.mnuStopLogging.PerformClick()
        End Using
    End Sub

    <Fact>
    Public Sub StopLogging_closes_the_connection()
        Using feed As New Feed(), f As frmMain = StartLogging(feed)
            f.mnuStopLogging.PerformClick()
            Assert.Equal("Hardware disconnected", f.statPortConnection.Text)
            ' Stop logging also clears the flag that Start logging sets.
            Assert.False(f._status.ShouldBeConnected)
            ' Zero bytes read means the program closed its side.
            Assert.True(IsClosed(feed.Client))
        End Using
    End Sub
End Class
