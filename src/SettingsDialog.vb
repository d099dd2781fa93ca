Public Class SettingsDialog

    Private Sub SettingsDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        PropertyGrid1.SelectedObject = My.Settings
    End Sub

    ''' <summary>
    ''' OK saves what the grid changed, so the next start reads it. Cancel, or closing the dialog
    ''' any other way, reloads the saved settings over the changes.
    ''' </summary>
    Private Sub SettingsDialog_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        If Me.DialogResult = System.Windows.Forms.DialogResult.OK Then
            My.Settings.Save()
        Else
            My.Settings.Reload()
        End If
    End Sub
End Class
