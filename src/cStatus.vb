''' <summary>
''' Whether the user has asked for logging: Start logging sets it, Stop logging clears it.
''' </summary>
Public Class cStatus
    Public ShouldBeConnected As Boolean = False
End Class
