''' <summary>
''' One line of the receiver's feed, without its line end.
''' </summary>
Public Class SocketEventArgs
    Inherits EventArgs
    Public msg As String

    Public Sub New(ByVal msg As String)
        Me.msg = msg
    End Sub
End Class
