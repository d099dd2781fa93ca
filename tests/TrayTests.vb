''' <summary>The SystemTray button.</summary>
Public Class TrayTests
    <Fact>
    Public Sub SystemTray_saves_the_location_hides_the_window_and_shows_the_tray_icon()
        Using f As frmMain = StartForm(0)
            f.Location = New Point(40, 50)
            ' Button1 is the SystemTray button.
            f.Button1.PerformClick()
            Assert.False(f.Visible)
            Assert.True(f.NotifyIcon1.Visible)
            ' Reload reads the saved file, so the point must have been saved, not only set.
            My.Settings.Reload()
            Assert.Equal(New Point(40, 50), My.Settings.MainFormLocation)
        End Using
    End Sub
End Class
