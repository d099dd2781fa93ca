''' <summary>File > Settings.</summary>
Public Class SettingsTests
    ''' <summary>Opens File > Settings, changes the location in the dialog's grid and presses a button.</summary>
    Private Sub ChangeLocation(ByVal f As frmMain, ByVal location As String, ByVal ok As Boolean)
        ' The dialog is modal, so the click below returns only once it closes; the timer's tick,
        ' run by the dialog's message loop, does the editing.
        Using editor As New Timer With {.Interval = 200}
            AddHandler editor.Tick, Sub()
                                        Dim dialog = Application.OpenForms.OfType(Of SettingsDialog).FirstOrDefault()
                                        If dialog Is Nothing Then Exit Sub
                                        ' Stopped first, so the edit and the click happen once.
                                        editor.Stop()
                                        ' The grid's object is My.Settings, so this sets the
                                        ' location itself.
                                        dialog.PropertyGrid1.SelectedObject.location = location
                                        If ok Then dialog.OK_Button.PerformClick() Else dialog.Cancel_Button.PerformClick()
                                    End Sub
            editor.Start()
            f.SettingsToolStripMenuItem.PerformClick()
        End Using
    End Sub

    <Fact>
    Public Sub Settings_OK_saves_them_for_the_next_start_and_Cancel_keeps_the_old_ones()
        Using f As frmMain = StartForm(0)
            ChangeLocation(f, "Saved Location", True)
            ' Reloading reads the saved file, so the value must have reached disk.
            My.Settings.Reload()
            Assert.Equal("Saved Location", My.Settings.location)
            ' Settings the test never touched must come back with their values after the save.
            For Each setting As String In {"errorlog", "xmllog", "appname", "tcphost", "tcpport", "databasehost"}
                Assert.NotEmpty(My.Settings(setting).ToString())
            Next

            ChangeLocation(f, "Cancelled Location", False)
            Assert.Equal("Saved Location", My.Settings.location)
        End Using
    End Sub
End Class
