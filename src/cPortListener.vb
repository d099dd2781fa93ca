Imports System.Net.Sockets
Imports System.Threading

''' <summary>
''' Reads the BaseStation (SBS) text port of the receiver and raises evtDataArrived for each line.
''' The lines are read and raised on a thread of its own, not on the UI thread.
''' </summary>
Public Class cPortListener
    Public Event evtDataArrived(ByVal sender As Object, ByVal e As SocketEventArgs)
    Public Event evtConnected(ByVal sender As Object, ByVal e As EventArgs)
    Public Event evtDisconnected(ByVal sender As Object, ByVal e As EventArgs)

    Private _client As TcpClient = Nothing
    Private _reader As Thread = Nothing
    Private _connected As Boolean = False

    ''' <summary>
    ''' Connects to host:port and starts reading. A connect that fails throws and leaves the
    ''' listener not connected.
    ''' </summary>
    Public Sub startListening(ByVal host As String, ByVal port As String)
        _client = New TcpClient()
        _client.Connect(host, CInt(port))
        _connected = True
        RaiseEvent evtConnected(Me, EventArgs.Empty)
        _reader = New Thread(AddressOf readLines)
        _reader.IsBackground = True
        _reader.Start()
    End Sub

    ''' <summary>
    ''' Closes the connection and waits for the reading thread, which raises evtDisconnected as it
    ''' ends, so that nothing is raised after this returns.
    ''' </summary>
    Public Sub stopListening()
        If _client Is Nothing Then Exit Sub
        _client.Close()
        If _reader IsNot Nothing AndAlso _reader IsNot Thread.CurrentThread Then
            _reader.Join()
        End If
    End Sub

    Public Function isConnected() As Boolean
        Return _connected
    End Function

    ''' <summary>
    ''' Bytes may be split anywhere between reads: a line is raised only once its line end has
    ''' arrived, and the rest is kept for the next read.
    ''' </summary>
    Private Sub readLines()
        Dim buffer(4095) As Byte
        Dim pending As String = ""
        Dim count As Integer
        Dim eol As Integer
        Try
            Dim stream As NetworkStream = _client.GetStream()
            count = stream.Read(buffer, 0, buffer.Length)
            While count > 0
                pending &= Text.Encoding.ASCII.GetString(buffer, 0, count)
                eol = pending.IndexOf(vbLf)
                While eol >= 0
                    RaiseEvent evtDataArrived(Me, New SocketEventArgs(pending.Substring(0, eol).TrimEnd(vbCr)))
                    pending = pending.Substring(eol + 1)
                    eol = pending.IndexOf(vbLf)
                End While
                count = stream.Read(buffer, 0, buffer.Length)
            End While
        Catch ex As Exception
        End Try
        _connected = False
        _client.Close()
        RaiseEvent evtDisconnected(Me, EventArgs.Empty)
    End Sub
End Class
