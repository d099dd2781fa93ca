Imports System.Runtime.InteropServices

''' <summary>
''' Closing the window. exitApplication ends the process, so the program runs in a process of
''' its own, with its user.config in a folder of its own.
''' </summary>
Public Class ClosingTests
    ''' <summary>
    ''' Size fixes the structure at 192 bytes however much its fields take, so XSendEvent, given it
    ''' by reference, reads the undeclared rest of the event as zeros.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Size:=192)>
    Private Structure XClientMessageEvent
        Public type As Integer
        Public serial As IntPtr
        Public send_event As Integer
        Public display As IntPtr
        Public window As IntPtr
        Public message_type As IntPtr
        Public format As Integer
        Public data0 As IntPtr
        Public data1 As IntPtr
    End Structure

    Private Declare Function XOpenDisplay Lib "libX11.so.6" (ByVal name As IntPtr) As IntPtr
    Private Declare Function XInternAtom Lib "libX11.so.6" (ByVal display As IntPtr, ByVal name As String, ByVal onlyIfExists As Boolean) As IntPtr
    Private Declare Function XSendEvent Lib "libX11.so.6" (ByVal display As IntPtr, ByVal window As IntPtr, ByVal propagate As Boolean, ByVal mask As IntPtr, ByRef e As XClientMessageEvent) As Integer
    Private Declare Function XCloseDisplay Lib "libX11.so.6" (ByVal display As IntPtr) As Integer

    ''' <summary>Asks the window to close, as a window manager's close button does.</summary>
    Private Sub CloseWindow(ByVal window As IntPtr)
        ' A null name opens the display named by the DISPLAY environment variable.
        Dim display As IntPtr = XOpenDisplay(IntPtr.Zero)
        ' WM_PROTOCOLS, with WM_DELETE_WINDOW in the first data item, is the request a window
        ' manager sends for its close button; format 32 makes the data read as longs.
        Dim e As New XClientMessageEvent With {.type = 33, .window = window, .format = 32,
            .message_type = XInternAtom(display, "WM_PROTOCOLS", False), .data0 = XInternAtom(display, "WM_DELETE_WINDOW", False)}
        ' With propagate False and an empty mask, the event goes to the client that made the
        ' window, here the program being run.
        XSendEvent(display, window, False, IntPtr.Zero, e)
        ' Closing the display flushes Xlib's output buffer, which is what actually sends the
        ' event.
        XCloseDisplay(display)
    End Sub

    Private Function Run(ByVal command As String, ByVal arguments As String, ByVal dataHome As String) As Process
        ' UseShellExecute must be False for both the environment variable and the redirected
        ' output, which the caller reads from xdotool.
        Dim start As New ProcessStartInfo(command, arguments) With {.UseShellExecute = False, .RedirectStandardOutput = True}
        ' Every child gets the test's own data folder, under which the program's user.config is
        ' looked for.
        start.EnvironmentVariables("XDG_DATA_HOME") = dataHome
        Return Process.Start(start)
    End Function

    <Fact>
    Public Sub Closing_the_window_saves_its_location_and_writes_the_table_once_more()
        Dim hex As String = NewHex()
        Dim dataHome As String = IO.Path.Combine(IO.Path.GetTempPath(), NewHex())
        Dim exe As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "MilModeSLogger.exe")
        Using feed As New Feed()
            ' Mono keeps user.config in a folder named by the SHA-1 of the program's URL.
            Dim url As Byte() = Text.Encoding.UTF8.GetBytes("file://" & exe)
            Dim hash As String = BitConverter.ToString(Security.Cryptography.SHA1.Create().ComputeHash(url)).Replace("-", "").ToLower()
            Dim folder As String = IO.Path.Combine(dataHome, "MilModeSLogger", "MilModeSLogger.exe_Url_" & hash)
            IO.Directory.CreateDirectory(folder)
            ' The location differs from the default, which would bring up Settings at start; the
            ' port is the feed's own, and connectatstartup makes the program connect with no
            ' click.
            Dim config = <configuration>
                             <configSections><sectionGroup name="userSettings" type="System.Configuration.UserSettingsGroup, System, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b77a5c561934e089">
                                     <section name="MilModeSLogger.My.MySettings" type="System.Configuration.ClientSettingsSection, System, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b77a5c561934e089"/>
                                 </sectionGroup></configSections>
                             <userSettings><MilModeSLogger.My.MySettings>
                                     <setting name="location" serializeAs="String"><value>Test Location</value></setting>
                                     <setting name="tcphost" serializeAs="String"><value>127.0.0.1</value></setting>
                                     <setting name="tcpport" serializeAs="String"><value><%= feed.Port %></value></setting>
                                     <setting name="connectatstartup" serializeAs="String"><value>True</value></setting>
                                 </MilModeSLogger.My.MySettings></userSettings>
                         </configuration>
            config.Save(IO.Path.Combine(folder, "user.config"))

            ' The quotes keep a path with spaces as one argument.
            Dim app As Process = Run("mono", """" & exe & """", dataHome)
            ' Waits, pumping messages, until the program connects to the feed.
            feed.Accept()
            feed.Send("MSG,3,1,1," & hex & ",1,2026/12/15,12:00:00.000,2026/12/15,12:00:00.000,,35000,,,52.30800,4.76400,,,0,0,0,0" & vbCrLf)
            ' --sync makes xdotool wait until a window with that title exists, so the window is up
            ' before its geometry is read.
            Dim search As Process = Run("xdotool", "search --sync --name ""ModeS Logger 4.0""", dataHome)
            Dim window As String = search.StandardOutput.ReadLine()
            Dim geometry As String = Run("xdotool", "getwindowgeometry --shell " & window, dataHome).StandardOutput.ReadToEnd()
            CloseWindow(New IntPtr(Long.Parse(window)))

            ' Thirty seconds for the program to write its tables and exit after the close request.
            Assert.True(app.WaitForExit(30000))
            ' One row each: the MSG,3 line sent before the close must be written, and only once.
            Assert.Equal(1, CountRows("LATLON", hex))
            Assert.Equal(1, CountRows("liveid", hex))
            Dim saved As String = IO.File.ReadAllText(IO.Path.Combine(folder, "user.config"))
            Dim position As String() = geometry.Split(vbLf)
            ' With --shell, xdotool prints WINDOW=, X= and Y= lines in that order, so items 1 and
            ' 2 less two characters are the coordinates; X=40 and Y=50 must be saved as "40, 50".
            Assert.Contains("<value>" & position(1).Substring(2) & ", " & position(2).Substring(2) & "</value>", saved)
        End Using
    End Sub
End Class
