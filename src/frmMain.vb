' Collects aircraft messages from a TCP feed into an in-memory table keyed by a six-character hex
' identifier, and periodically pushes that table into database tables through temporary
' pipe-delimited files. The listener's data event feeds DataArrivedFromPort, which filters
' comma-separated lines and hands the accepted ones to VerwerkPlanes to create or update a row.
' Timer4 prunes rows idle for 20 minutes and then exports the remainder, Timer3 replays statements
' queued in the database layer, and threading timers check and renew the connection. ModeSTable is
' used by listener callbacks, by threads started from timers and by the UI, so writers lock on the
' table itself. The table's columns are built in the Load handler and must exist before any
' message or export touches it.
Imports System.Data
Imports System.Configuration
Imports System.threading

Public Class frmMain
    ''' <summary>
    ''' Replaced by a fresh instance on every portlistener call, so handlers are always attached to
    ''' whichever instance is current.
    ''' </summary>
    Private listener As New cPortListener()
    Private _dbl As cDatabaseLayer = Nothing
    ''' <summary>
    ''' Only its ShouldBeConnected flag is used here; the start and stop menu handlers set it.
    ''' </summary>
    Public _status As cStatus = Nothing
    ''' <summary>
    ''' Threading timers run their callbacks on pool threads rather than the UI thread, and are kept
    ''' in fields so they stay alive and can be disposed on stop.
    ''' </summary>
    Private _portmonitor As System.Threading.Timer = Nothing
    Private _longtermreconnector As System.Threading.Timer = Nothing
    ''' <summary>
    ''' One row per aircraft, with Hex as primary key; every column except LastUpdate holds strings,
    ''' and "---" marks a value not yet received.
    ''' </summary>
    Private ModeSTable As DataTable = New DataTable()
    ''' <summary>
    ''' Reset to zero on load; Timer4 restarts the application when it equals 5.
    ''' </summary>
    Private DataErrorCounter As Integer

    ''' <summary>
    ''' Shutdown path: stops the feed, then writes the current table to the same three database
    ''' tables that VerwerkLatLon uses before ending the process.
    ''' </summary>
    Private Sub exitApplication()
        Try
            stopPortListener()
            lblEventBox.Text = Now & ": Closing Down Application: Writing Last Data"
            Dim latlon As String
            Dim liveid As String
            Dim msg6 As String
            Dim strLatLonFile As String = Application.StartupPath & "\LatLon.txt"
            Dim strLiveIDFile As String = Application.StartupPath & "\LiveID.txt"
            Dim strMSG6File As String = Application.StartupPath & "\MSG6.txt"
            Dim Idx As Integer
            Dim Drow As DataRow
            Try
                ' Unlike VerwerkLatLon, this loop reads the live table without a snapshot or lock
                ' and does not filter out rows with zero coordinates.
                For Idx = 0 To ModeSTable.Rows.Count - 1
                    Drow = ModeSTable.Rows(Idx)
                    liveid += Drow("Hex") & "|" & Drow("DateS") & "|" & Drow("Times") & "|" & Drow("Callsign") & "|" & Drow("Location") & "|" & vbLf
                    latlon += Drow("Hex") & "|" & Drow("Location") & "|" & Drow("DateS") & "|" & Drow("TimeS") & "|" & Drow("Lat") & "|" & Drow("Lng") & "|" & Drow("Head") & "|" & Drow("Callsign") & "|" & Drow("Alt") & "|" & Drow("Squawk") & vbLf
                    msg6 += Drow("Hex") & "|" & Drow("Location") & "|" & Drow("DateS") & "|" & Drow("TimeS") & "|" & "---" & "|" & Drow("Squawk") & "|" & Drow("Alt") & vbLf
                Next
                IO.File.AppendAllText(Application.StartupPath & "\LatLon.txt", latlon)
                Dim strSQL As String = "Load data  LOCAL infile '" & strLatLonFile & "' REPLACE Into table LATLON FIELDS TERMINATED BY '|'"
                ' MySQL treats a backslash inside a quoted string as an escape character, so
                ' Windows paths are rewritten with forward slashes before LOAD DATA runs.
                strSQL = Replace(strSQL, "\", "/")
                _dbl.executeNonQuery2(strSQL)
                ' Each file is deleted after its load so the next AppendAllText starts from an
                ' empty file rather than adding to old rows.
                IO.File.Delete(Application.StartupPath & "\LatLon.txt")
                ' Each load is followed by a 1.5 second pause before the next file is written and
                ' loaded.
                System.Threading.Thread.Sleep(1500)
                IO.File.AppendAllText(Application.StartupPath & "\LiveID.txt", liveid)
                Dim strSQL2 As String = "Load data  LOCAL infile '" & strLiveIDFile & "' REPLACE Into table liveid FIELDS TERMINATED BY '|'"
                strSQL2 = Replace(strSQL2, "\", "/")
                _dbl.executeNonQuery2(strSQL2)
                IO.File.Delete(Application.StartupPath & "\LiveID.txt")
                System.Threading.Thread.Sleep(1500)
                IO.File.AppendAllText(Application.StartupPath & "\MSG6.txt", msg6)
                Dim strSQL3 As String = "Load data  LOCAL infile '" & strMSG6File & "' REPLACE Into table status FIELDS TERMINATED BY '|'"
                strSQL3 = Replace(strSQL3, "\", "/")
                _dbl.executeNonQuery2(strSQL3)
                IO.File.Delete(Application.StartupPath & "\MSG6.txt")
            Catch ex As Exception
            End Try
            End
        Catch ex As Exception
        End Try
    End Sub

    Private Sub frmMain_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        My.Settings.MainFormLocation = Me.Location
        My.Settings.Save()
        ' Called last, because exitApplication ends the process and the location must already be
        ' saved.
        exitApplication()
    End Sub

    Private Sub frmMain_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Dim state As System.Windows.Forms.FormWindowState
        state = Me.WindowState
    End Sub

    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            NotifyIcon1.Visible = False
            DataErrorCounter = 0
            ' Switches off the check that would otherwise throw when threads other than the UI
            ' thread set control properties; the data, timer and connection callbacks here write
            ' to labels directly.
            Control.CheckForIllegalCrossThreadCalls = False

            ' Each missing setting throws into the outer Catch, which shows the message and skips
            ' the rest of Load, leaving ModeSTable without columns and _dbl as Nothing.
            If String.IsNullOrEmpty(My.Settings.errorlog) Then
                Throw New NullReferenceException("Setting errorlog not valid.")
            End If
            If String.IsNullOrEmpty(My.Settings.xmllog) Then
                Throw New NullReferenceException("Setting xmllog not valid.")
            End If
            If String.IsNullOrEmpty(My.Settings.appname) Then
                Throw New NullReferenceException("Setting appname not valid.")
            End If
            If String.IsNullOrEmpty(My.Settings.location) Then
                Throw New NullReferenceException("Setting location not valid.")
            End If
            If String.IsNullOrEmpty(My.Settings.tcphost) Then
                Throw New NullReferenceException("Setting tcphost not valid.")
            End If
            If String.IsNullOrEmpty(My.Settings.tcpport) Then
                Throw New NullReferenceException("Setting tcpport not valid.")
            End If
            If String.IsNullOrEmpty(My.Settings.databasehost) Then
                Throw New NullReferenceException("Setting database host not valid.")
            End If
            _status = New cStatus()
            _dbl = New cDatabaseLayer

            ' create new DataColumn objects
            Dim pk(0) As DataColumn
            Dim id As DataColumn = New DataColumn()
            id.DataType = System.Type.GetType("System.String")
            id.ColumnName = "Hex"
            id.AllowDBNull = False
            ' Unique and AllowDBNull make Rows.Add throw for a duplicate or missing hex, and the
            ' primary key lets Rows.Find look rows up by hex.
            id.Unique = True
            ' add new columns to DataTable
            ModeSTable.Columns.Add(id)
            ' tell the DataTable which column to use as primary key
            pk(0) = id
            ModeSTable.PrimaryKey = pk
            ' add new columns to DataTable
            ModeSTable.Columns.Add("Location", GetType(String))
            ' The order of the columns added here must match the positional values passed to
            ' Rows.Add in VerwerkPlanes and IDandAirMessage1.
            ModeSTable.Columns.Add("DateS", GetType(String))
            ModeSTable.Columns.Add("TimeS", GetType(String))
            ModeSTable.Columns.Add("Lat", GetType(String))
            ModeSTable.Columns.Add("Lng", GetType(String))
            ModeSTable.Columns.Add("Alt", GetType(String))
            ModeSTable.Columns.Add("Head", GetType(String))
            ModeSTable.Columns.Add("Callsign", GetType(String))
            ModeSTable.Columns.Add("Squawk", GetType(String))
            ModeSTable.Columns.Add("LastUpdate", GetType(Date))
            Me.StartPosition = FormStartPosition.CenterScreen
            ' This exact text marks a location that has never been configured, so the settings
            ' dialog opens on first run.
            If (My.Settings.location = "Your Location, Your Country") Then
                Try
                    Dim settingsdialog As New SettingsDialog
                    settingsdialog.ShowDialog()
                Catch ex As Exception

                End Try
            End If
            If (My.Settings.connectatstartup = True) Then
                ' Reuses the menu handler, so an automatic start also stops anything running,
                ' connects and starts both threading timers.
                mnuStartLogging_Click(Me, New System.EventArgs())
            End If

        Catch ex As Exception
            MsgBox("Exception has occured in load: " + ex.Message, MsgBoxStyle.Critical, "Error")
        End Try
    End Sub

    'Bericht binnenkrijgen van planes

    Public Sub DataArrivedFromPort(ByVal sender As Object, ByVal e As SocketEventArgs)
        Dim result As String
        Dim Str() As String
        Try
            result = e.msg
            ' Fields used later: 0 message kind, 1 transmission type, 4 hex identifier, 7 time, 10
            ' callsign, 11 altitude, 14 latitude, 15 longitude, 17 squawk; a line with fewer than
            ' five fields throws on Str(4) and the Catch drops it.
            Str = result.Split(",")
            result = result.Replace(vbCr, "")
            ' And binds tighter than Or, so the test reads: hex of length 6 and (AIR, or ID, or
            ' MSG of type 1, 2, 3 or 6); "MSG,3,...,4840D6,..." passes, while "MSG,5,..." or a
            ' five-character hex is dropped.
            If (Len(Str(4)) = 6) And (Trim(Str(0)) = "AIR" Or Trim(Str(0)) = "ID" Or Str(0) = "MSG" And (Str(1) = "2" Or Str(1) = "3" Or Str(1) = "6" Or Str(1) = "1")) Then
                Call VerwerkPlanes(Str)
            End If
        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' Applies one accepted record to ModeSTable: an unknown hex creates a row, while a known hex
    ''' gets position, squawk, altitude or callsign depending on the transmission type.
    ''' </summary>
    Public Sub VerwerkPlanes(ByVal arrSBSRecord() As String)
        Dim today1 As Date
        Dim Year1 As Object
        Dim Month1 As Object
        Dim Day1 As Object
        Dim myDate1 As Object

        Try
            ' Assigning the text of Now to a Date parses it back, so LastUpdate keeps only the
            ' precision of the string form and drops milliseconds.
            today1 = Now.ToString
            Year1 = (Now.ToString("yyyy"))
            Month1 = (Now.ToString("MM"))
            Day1 = (Now.ToString("dd"))
            ' Date text in year/month/day order, for example 2024/05/17 style, regardless of the
            ' regional date format.
            myDate1 = Year1 & "/" & Month1 & "/" & Day1

            'Check of het een nieuw vliegtuig is
            Dim myRecord As DataRow = ModeSTable.Rows.Find(arrSBSRecord(4))
            Dim tijdnaam As String
            If Len(TimeOfDay) = 8 Then
                tijdnaam = "0" & TimeOfDay & ".000"
            Else
                tijdnaam = TimeOfDay & ".000"
            End If

            If myRecord Is Nothing Then
                SyncLock ModeSTable
                    ' Values follow column order: hex, configured location, date, field 7 as time,
                    ' six "---" placeholders, then LastUpdate.
                    ModeSTable.Rows.Add(arrSBSRecord(4), My.Settings.location, myDate1, arrSBSRecord(7), "---", "---", "---", "---", "---", "---", today1)
                    ModeSTable.AcceptChanges()
                End SyncLock
                txtHex.Text = arrSBSRecord(4)
                NotifyIcon1.Text = "Connected. Last updated:  " & today1
                ' The first record from a new aircraft only creates its row; any position,
                ' altitude or callsign it carries is applied only by later records.
                Exit Sub
            End If
            ' A latitude or longitude of exactly "0.000000" is treated as having no position, so
            ' the previous coordinates and altitude are kept.
            If (arrSBSRecord(1) = "3" Or arrSBSRecord(1) = "2") AndAlso arrSBSRecord(14) <> "0.000000" AndAlso arrSBSRecord(15) <> "0.000000" Then
                SyncLock ModeSTable
                    myRecord("Lat") = arrSBSRecord(14)
                    myRecord("Lng") = arrSBSRecord(15)
                    myRecord("Alt") = arrSBSRecord(11)
                    myRecord("LastUpdate") = today1
                    ModeSTable.AcceptChanges()
                End SyncLock
            End If
            If arrSBSRecord(1) = "6" Then
                SyncLock ModeSTable
                    ' Type 6 records overwrite squawk and altitude every time, so an empty field
                    ' resets the value to "---".
                    If Not String.IsNullOrEmpty(arrSBSRecord(17)) Then
                        myRecord("Squawk") = arrSBSRecord(17)
                    Else
                        myRecord("Squawk") = "---"
                    End If
                    If Not String.IsNullOrEmpty(arrSBSRecord(11)) Then
                        myRecord("Alt") = arrSBSRecord(11)
                    Else
                        myRecord("Alt") = "---"
                    End If
                    myRecord("LastUpdate") = today1
                    ModeSTable.AcceptChanges()
                End SyncLock
            End If
            If arrSBSRecord(1) = "1" Or arrSBSRecord(0) = "ID" Then
                ' Only a non-empty callsign that differs from the stored one triggers a write, so
                ' repeating the same callsign does not refresh LastUpdate.
                If Not String.IsNullOrEmpty(arrSBSRecord(10)) = True And myRecord("Callsign") <> arrSBSRecord(10) Then
                    SyncLock ModeSTable
                        myRecord("Callsign") = arrSBSRecord(10)
                        myRecord("LastUpdate") = today1
                        ModeSTable.AcceptChanges()
                    End SyncLock
                    txthexcall.Text = arrSBSRecord(4) & " & " & arrSBSRecord(10)
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Updates the callsign and LastUpdate of an already tracked aircraft; an unknown hex is
    ''' ignored.
    ''' </summary>
    Public Sub IDandAirMessage(ByVal arrSBSRecord() As String)
        Try
            Dim today1 As Date = Now.ToString
            Dim myRecord As DataRow = ModeSTable.Rows.Find(arrSBSRecord(4))
            SyncLock ModeSTable
                If Not myRecord Is Nothing Then
                    If Not String.IsNullOrEmpty(arrSBSRecord(10)) Then
                        myRecord("Callsign") = arrSBSRecord(10)
                    End If
                    myRecord("LastUpdate") = today1
                    ModeSTable.AcceptChanges()
                End If
            End SyncLock
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Adds a row for an unknown hex using today's date and time instead of fields from the record,
    ''' and shows the values in a message box; a known hex is left unchanged.
    ''' </summary>
    Public Sub IDandAirMessage1(ByVal arrSBSRecord() As String)
        Try
            Dim today1 As Date
            Dim myRecord As DataRow
            today1 = Now.ToString
            myRecord = ModeSTable.Rows.Find(arrSBSRecord(4))
            SyncLock ModeSTable
                If myRecord Is Nothing Then
                    ModeSTable.Rows.Add(arrSBSRecord(4), My.Settings.location, DateTime.Today, TimeOfDay, "---", "---", "---", "---", "---", "---", today1)
                    MsgBox(arrSBSRecord(4) & My.Settings.location & Date.Today & TimeOfDay & today1)
                    ModeSTable.AcceptChanges()
                    txtHex.Text = arrSBSRecord(4)
                    NotifyIcon1.Text = "Connected. Last updated:  " & today1
                End If
            End SyncLock
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Latitude and longitude are written together only when both fields are non-empty, so a record
    ''' with only one of them changes neither.
    ''' </summary>
    Public Sub LonLatMessage(ByVal arrSBSRecord() As String)
        Try
            Dim today1 As Date = Now.ToString
            Dim myRecord As DataRow = ModeSTable.Rows.Find(arrSBSRecord(4))
            SyncLock ModeSTable
                If Not myRecord Is Nothing Then
                    If Not String.IsNullOrEmpty(arrSBSRecord(14)) And (Not String.IsNullOrEmpty(arrSBSRecord(15))) Then
                        myRecord("Lat") = arrSBSRecord(14)
                        myRecord("Lng") = arrSBSRecord(15)
                    End If
                    If Not String.IsNullOrEmpty(arrSBSRecord(11)) Then
                        myRecord("Alt") = arrSBSRecord(11)
                    End If
                    myRecord("LastUpdate") = today1
                    ModeSTable.AcceptChanges()
                End If
            End SyncLock
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Altitude and squawk are each updated only when their field is non-empty, while LastUpdate is
    ''' refreshed for any existing row.
    ''' </summary>
    Public Sub AltandHexMessage(ByVal arrSBSRecord() As String)
        Try
            Dim today1 As Date = Now.ToString
            Dim myRecord As DataRow = ModeSTable.Rows.Find(arrSBSRecord(4))
            SyncLock ModeSTable
                If Not myRecord Is Nothing Then
                    If Not String.IsNullOrEmpty(arrSBSRecord(11)) Then
                        myRecord("Alt") = arrSBSRecord(11)
                    End If
                    If Not String.IsNullOrEmpty(arrSBSRecord(17)) Then
                        myRecord("Squawk") = arrSBSRecord(17)
                    End If
                    myRecord("LastUpdate") = today1
                    ModeSTable.AcceptChanges()
                End If
            End SyncLock
        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' Like AltandHexMessage but for altitude only; LastUpdate moves forward even when the altitude
    ''' field is empty.
    ''' </summary>
    Public Sub AltMessage(ByVal arrSBSRecord() As String)
        Try
            Dim today1 As Date = Now.ToString
            Dim myRecord As DataRow = ModeSTable.Rows.Find(arrSBSRecord(4))
            SyncLock ModeSTable
                If Not myRecord Is Nothing Then
                    If Not String.IsNullOrEmpty(arrSBSRecord(11)) Then
                        myRecord("Alt") = arrSBSRecord(11)
                    End If
                    myRecord("LastUpdate") = today1
                    ModeSTable.AcceptChanges()
                End If
            End SyncLock
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Both connection handlers are attached in portlistener and update the event label and the
    ''' status strip.
    ''' </summary>
    Public Sub DisconnectedFromPort(ByVal sender As Object, ByVal e As EventArgs)
        Try
            lblEventBox.Text = Now & ": Disconnected from Hardware"
            disableLed()
        Catch ex As Exception
        End Try
    End Sub

    Public Sub ConnectedToPort(ByVal sender As Object, ByVal e As EventArgs)
        Try
            lblEventBox.Text = Now & ": Connected to Hardware"
            enableLed()
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Creates a new listener, wires its three events and connects with the configured host and
    ''' port; the previous instance is not stopped here, which callers other than checkPort handle
    ''' by calling stopPortListener first.
    ''' </summary>
    Public Sub portlistener()
        Try
            listener = New cPortListener()
            AddHandler listener.evtDataArrived, AddressOf DataArrivedFromPort
            AddHandler listener.evtConnected, AddressOf ConnectedToPort
            AddHandler listener.evtDisconnected, AddressOf DisconnectedFromPort
            listener.startListening(My.Settings.tcphost, My.Settings.tcpport)
        Catch ex As Exception

        End Try
    End Sub
    Public Sub stopPortListener()
        Try
            ' Any failure, including a listener that never started, is swallowed so shutdown and
            ' restart paths keep going.
            listener.stopListening()
        Catch ex As Exception

        End Try
    End Sub
    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        End
    End Sub

    Private Sub enableLed()
        Try
            statPortConnection.BackColor = Color.LightGreen
            statPortConnection.Text = "Hardware connected"
            NotifyIcon1.Text = "Hardware connected"
        Catch ex As Exception
        End Try

    End Sub

    Public Sub disableLed()
        Try
            ' checkPort compares against this exact Text value, so changing the wording here stops
            ' the automatic reconnect.
            statPortConnection.BackColor = Color.Red
            statPortConnection.Text = "Hardware disconnected"
            NotifyIcon1.Text = "Hardware Disconnected"
        Catch ex As Exception
        End Try
    End Sub

    Private Sub SettingsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SettingsToolStripMenuItem.Click
        Try
            Dim settingsdialog As New SettingsDialog
            settingsdialog.ShowDialog()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Runs every minute from _portmonitor: marks the port down when the listener reports no
    ''' connection, then reconnects whenever the status text says disconnected.
    ''' </summary>
    Public Sub checkPort()
        Try
            If Not listener.isConnected() Then
                disableLed()
            End If
            If statPortConnection.Text = "Hardware disconnected" Then
                lblEventBox.Text = Now + ": Disconnected. Trying to reconnecting."
                portlistener()
            Else
                lblEventBox.Text = Now + ": Connected to Hardware."
            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Runs every eight hours from _longtermreconnector to replace the connection even when it
    ''' still appears healthy.
    ''' </summary>
    Public Sub porttimer_disconnect_connect_callback(ByVal state As Object)
        Try
            stopPortListener()
            portlistener()

        Catch ex As Exception

        End Try

    End Sub

    Public Sub porttimer_callback(ByVal state As Object)
        checkPort()
    End Sub


    Private Sub mnuStartLogging_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuStartLogging.Click
        Try
            ' Stopping first disposes any timers and the listener from an earlier start, so
            ' pressing Start twice does not leave two sets running.
            mnuStopLogging_Click(sender, e)
            portlistener()
            _status.ShouldBeConnected = True
            'check every minute 
            _portmonitor = New System.Threading.Timer(New System.Threading.TimerCallback(AddressOf porttimer_callback), Nothing, 60000, 60000)
            ' Both timers wait a full period before their first callback; 60000 ms is one minute
            ' and 28800000 ms is eight hours.
            _longtermreconnector = New System.Threading.Timer(New System.Threading.TimerCallback(AddressOf porttimer_disconnect_connect_callback), Nothing, 28800000, 28800000)
            'check every 8  hours
        Catch ex As Exception

        End Try
    End Sub

    Private Sub mnuStopLogging_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuStopLogging.Click
        Try
            stopPortListener()
            _status.ShouldBeConnected = False
        Catch ex As Exception

        End Try
        ' Each Dispose has its own Try because the timer fields are Nothing before the first
        ' start, and that failure must not skip disposing the other timer.
        Try
            _portmonitor.Dispose()
        Catch ex As Exception

        End Try
        Try
            _longtermreconnector.Dispose()
        Catch ex As Exception

        End Try
    End Sub


    Private Sub mnuExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExit.Click
        End
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' Switching the timer off and on again around the reconnect restarts its interval count
        ' from the moment the new connection is made.
        Timer1.Enabled = False
        ''Disconnect and reconnect to Hex server every 24 hours
        stopPortListener()
        portlistener()
        Timer1.Enabled = True
    End Sub

    Private Sub Timer2_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer2.Tick
        My.Settings.MainFormLocation = Me.Location
        My.Settings.Save()
        ' Saves the window position and relaunches the whole application, which clears ModeSTable
        ' and every connection.
        Me.Dispose()
        Application.Restart()
    End Sub


    ''' <summary>
    ''' Correct error with Database being down: data is stored in Queue.
    ''' more than 20000 records: app cannot handle it can't find a solution to this yet. problem is the sheer amount of values in array.
    ''' Every 15 minutes there needs to be restart?
    ''' </summary>

    Private Sub Timer3_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer3.Tick
        Dim th As Thread = Nothing
        Try
            ' Replaying the queue sleeps two seconds per statement, so it runs on its own thread
            ' to keep the UI responsive.
            th = New Thread(AddressOf verwerkQueue)
            th.Start()
        Catch e1 As Exception
        End Try
    End Sub

    Public Sub verwerkQueue()
        ' Iterates over a snapshot array and dequeues each statement only after it has executed;
        ' if the second of three statements throws, the first is already dequeued and two stay
        ' queued for the next tick.
        If _dbl._sqlqueue.Count > 0 Then
            Try
                Dim qString As String = ""
                For Each qString In _dbl._sqlqueue.ToArray()
                    _dbl.executeNonQuery2(qString)
                    System.Threading.Thread.Sleep(2000)
                    _dbl._sqlqueue.Dequeue()
                Next
                _dbl._sqlqueue.Clear()
            Catch e As System.Exception

            End Try
        End If
    End Sub


    ''' <summary>
    ''' Verwerk de LATLON data en sla deze op in de database
    ''' </summary>

    Public Sub VerwerkLatLon()
        Dim Idx As Integer
        Dim Dtables As New DataTable
        Dim Drow As DataRow
        Dim liveid As String
        Dim latlon As String
        Dim msg6 As String
        Dim strLatLonFile As String = Application.StartupPath & "\LatLon.txt"
        Dim strLiveIDFile As String = Application.StartupPath & "\LiveID.txt"
        Dim strMSG6File As String = Application.StartupPath & "\MSG6.txt"
        Try
            SyncLock ModeSTable
                ' Works on a copy so the slow text building and database loads do not hold the
                ' lock that incoming messages need.
                Dtables = ModeSTable.Copy
            End SyncLock
            For Idx = 0 To Dtables.Rows.Count - 1
                Drow = Dtables.Rows(Idx)
                liveid += Drow("Hex") & "|" & Drow("DateS") & "|" & Drow("Times") & "|" & Drow("Callsign") & "|" & Drow("Location") & "|" & vbLf
                ' Rows with zero coordinates are left out of the position file only; they still
                ' appear in the other two files, and rows still holding "---" pass this test.
                If Drow("Lat") <> "0.000000" And Drow("Lng") <> "0.000000" Then
                    latlon += Drow("Hex") & "|" & Drow("Location") & "|" & Drow("DateS") & "|" & Drow("TimeS") & "|" & Drow("Lat") & "|" & Drow("Lng") & "|" & Drow("Head") & "|" & Drow("Callsign") & "|" & Drow("Alt") & "|" & Drow("Squawk") & vbLf
                End If
                msg6 += Drow("Hex") & "|" & Drow("Location") & "|" & Drow("DateS") & "|" & Drow("TimeS") & "|" & "---" & "|" & Drow("Squawk") & "|" & Drow("Alt") & vbLf
            Next Idx
            Dtables.Clear()
            IO.File.AppendAllText(Application.StartupPath & "\MSG6.txt", msg6)
            IO.File.AppendAllText(Application.StartupPath & "\LatLon.txt", latlon)
            IO.File.AppendAllText(Application.StartupPath & "\LiveID.txt", liveid)

            ' REPLACE makes rows whose key already exists in the table be overwritten instead of
            ' failing on duplicates.
            Dim strSQL As String = "Load data  LOCAL infile '" & strLatLonFile & "' REPLACE Into table LATLON FIELDS TERMINATED BY '|'"
            Dim strSQL2 As String = "Load data  LOCAL infile '" & strLiveIDFile & "' REPLACE Into table liveid FIELDS TERMINATED BY '|'"
            Dim strSQL3 As String = "Load data  LOCAL infile '" & strMSG6File & "' REPLACE Into table status FIELDS TERMINATED BY '|'"
            strSQL = Replace(strSQL, "\", "/")
            _dbl.executeNonQuery3(strSQL)
            strSQL2 = Replace(strSQL2, "\", "/")
            _dbl.executeNonQuery2(strSQL2)
            strSQL3 = Replace(strSQL3, "\", "/")
            _dbl.executeNonQuery(strSQL3)
            ' The liveid load is executed again here, and the Boolean result of this second run
            ' alone decides whether the database status turns green or red.
            If _dbl.executeNonQuery2(strSQL2) Then
                StateDatabase.BackColor = Color.GreenYellow
                StateDatabase.Text = "Last insert: " & TimeOfDay
            Else
                StateDatabase.BackColor = Color.Red
                StateDatabase.Text = "Last insert failed! " & TimeOfDay
            End If
            ' Deleting the files after loading keeps the next cycle's AppendAllText from
            ' re-sending old rows.
            System.IO.File.Delete(Application.StartupPath & "\LatLon.txt")
            System.IO.File.Delete(Application.StartupPath & "\LiveID.txt")
            System.IO.File.Delete(Application.StartupPath & "\MSG6.txt")
        Catch ex As Exception
        End Try

    End Sub
    Public Sub VerwijderOudeHexCode()
        Dim today1 As Date = Now.ToString
        ' Cutoff twenty minutes before now; at 14:30, every row last updated before 14:10 is
        ' removed.
        Dim time1 As Date = today1.AddMinutes(-20).ToString
        Dim myRecord As DataRow
        'Expression to retrieve those rows, having a LastUpdate older than the one provided (time1)
        Dim expression As String = "LastUpdate <'" & time1 & "'"
        Try
            SyncLock ModeSTable
                For Each myRecord In ModeSTable.Select(expression)
                    ' Delete only marks rows, and the AcceptChanges after the loop removes them,
                    ' so the collection being enumerated is not changed during the loop.
                    myRecord.Delete()
                Next
                ModeSTable.AcceptChanges()
            End SyncLock
        Catch ex As Exception
        End Try

    End Sub

    Private Sub Timer4_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer4.Tick
        Dim th As Thread = Nothing
        Dim latlon As Thread = Nothing
        Try

            ' Verwijder oude hexcode
            latlon = New Thread(AddressOf VerwerkLatLon)
            ' Cleanup runs and finishes before the export starts, so departed aircraft are removed
            ' before the data is written; each Join blocks the UI thread until its work is done.
            th = New Thread(AddressOf VerwijderOudeHexCode)
            th.Start()
            th.Join()
            latlon.Start()
            latlon.Join()
            ' Restarts the application through the same save-and-restart steps as Timer2 when the
            ' counter reaches exactly 5.
            If DataErrorCounter = 5 Then
                My.Settings.MainFormLocation = Me.Location
                My.Settings.Save()
                Me.Dispose()
                Application.Restart()
            End If
        Catch e1 As Exception
        Finally
            th.Abort()
            latlon.Abort()
        End Try

    End Sub

    Private Sub NotifyIcon1_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles NotifyIcon1.MouseDoubleClick
        If Me.WindowState = FormWindowState.Minimized Then
            NotifyIcon1.Visible = False
            Me.Visible = True
            ' Restores the window at the position Button1 saved before hiding it to the tray.
            Me.Location = My.Settings.MainFormLocation
            Me.WindowState = FormWindowState.Normal
            Me.Activate()
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        My.Settings.MainFormLocation = Me.Location
        My.Settings.Save()
        ' Hides the form and shows the tray icon; double-clicking the icon reverses this.
        Me.Visible = False
        NotifyIcon1.Visible = True
        Me.WindowState = FormWindowState.Minimized
    End Sub

    Private Sub StateDatabase_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StateDatabase.Click

    End Sub
    ''' <summary>
    ''' Fields have the same names as the ModeSTable columns, but all of them are strings,
    ''' LastUpdate included.
    ''' </summary>
    Public Structure mystruct
        Dim Hex As String
        Dim Location As String
        Dim DateS As String
        Dim TimeS As String
        Dim Lat As String
        Dim Lng As String
        Dim Alt As String
        Dim Head As String
        Dim Callsign As String
        Dim Squawk As String
        Dim LastUpdate As String
    End Structure
End Class
