''' <summary>The start.</summary>
Public Class StartTests
    <Fact>
    Public Sub Start_opens_the_main_window_and_logs_at_once_with_connectatstartup()
        Using feed As New Feed()
            UseTestSettings(feed.Port)
            ' Connect at start, with no click on Start logging.
            My.Settings.connectatstartup = True
            Using f As New frmMain()
                f.Show()
                ' Returns once the program connects, with no menu click.
                feed.Accept()
                Assert.Equal("ModeS Logger 4.0", f.Text)
                Assert.True(WaitFor(Function() f.statPortConnection.Text = "Hardware connected"))
                ' The start sets the same flag as Start logging.
                Assert.True(f._status.ShouldBeConnected)
                f.mnuStopLogging.PerformClick()
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Closes each dialog that the start opens in front of the main window, and tells its title.
    ''' </summary>
    Private Function DialogsAtStart() As List(Of String)
        Dim seen As New List(Of String)
        ' Dialogs that the start opens are modal inside Show, so only a timer's tick can close
        ' them.
        Using closer As New Timer With {.Interval = 200}
            AddHandler closer.Tick, Sub()
                                        ' Copied first, since closing a form changes OpenForms.
                                        For Each form As Form In Application.OpenForms.Cast(Of Form).ToArray()
                                            If Not TypeOf form Is frmMain Then
                                                seen.Add(form.Text)
                                                form.Close()
                                            End If
                                        Next
                                    End Sub
            closer.Start()
            Using f As New frmMain()
                f.Show()
                ' _status stays Nothing when the start stops early.
                seen.Add(If(f._status Is Nothing, "not started", "started"))
            End Using
        End Using
        Return seen
    End Function

    <Fact>
    Public Sub Start_opens_the_settings_first_at_the_default_location_and_stops_at_an_empty_setting()
        UseTestSettings(0)
        ' The default location, which must bring up Settings and then let the start go on.
        My.Settings.location = "Your Location, Your Country"
        Assert.Equal({"Settings", "started"}, DialogsAtStart())

        UseTestSettings(0)
        ' An empty host must show an Error dialog and stop the start.
        My.Settings.tcphost = ""
        Assert.Equal({"Error", "not started"}, DialogsAtStart())
    End Sub
End Class
