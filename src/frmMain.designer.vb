<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.Timer3 = New System.Windows.Forms.Timer(Me.components)
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SettingsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuExit = New System.Windows.Forms.ToolStripMenuItem()
        Me.ConnectToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuStartLogging = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuStopLogging = New System.Windows.Forms.ToolStripMenuItem()
        Me.StatusStrip = New System.Windows.Forms.StatusStrip()
        Me.statPortConnection = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StateDatabase = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblLog = New System.Windows.Forms.Label()
        Me.lblEventBox = New System.Windows.Forms.Label()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.lblAir = New System.Windows.Forms.Label()
        Me.lblID = New System.Windows.Forms.Label()
        Me.txtHex = New System.Windows.Forms.Label()
        Me.txthexcall = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer4 = New System.Windows.Forms.Timer(Me.components)
        Me.NotifyIcon1 = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.Button1 = New System.Windows.Forms.Button()
        Me.MenuStrip1.SuspendLayout()
        Me.StatusStrip.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Timer3
        '
        Me.Timer3.Interval = 900000
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.ConnectToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(368, 24)
        Me.MenuStrip1.TabIndex = 1
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SettingsToolStripMenuItem, Me.mnuExit})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(35, 20)
        Me.FileToolStripMenuItem.Text = "File"
        '
        'SettingsToolStripMenuItem
        '
        Me.SettingsToolStripMenuItem.Name = "SettingsToolStripMenuItem"
        Me.SettingsToolStripMenuItem.Size = New System.Drawing.Size(112, 22)
        Me.SettingsToolStripMenuItem.Text = "Settings"
        '
        'mnuExit
        '
        Me.mnuExit.Name = "mnuExit"
        Me.mnuExit.Size = New System.Drawing.Size(112, 22)
        Me.mnuExit.Text = "Exit"
        '
        'ConnectToolStripMenuItem
        '
        Me.ConnectToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuStartLogging, Me.mnuStopLogging})
        Me.ConnectToolStripMenuItem.Name = "ConnectToolStripMenuItem"
        Me.ConnectToolStripMenuItem.Size = New System.Drawing.Size(59, 20)
        Me.ConnectToolStripMenuItem.Text = "Connect"
        '
        'mnuStartLogging
        '
        Me.mnuStartLogging.Name = "mnuStartLogging"
        Me.mnuStartLogging.Size = New System.Drawing.Size(133, 22)
        Me.mnuStartLogging.Text = "Start logging"
        '
        'mnuStopLogging
        '
        Me.mnuStopLogging.Name = "mnuStopLogging"
        Me.mnuStopLogging.Size = New System.Drawing.Size(133, 22)
        Me.mnuStopLogging.Text = "Stop logging"
        '
        'StatusStrip
        '
        Me.StatusStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.statPortConnection, Me.StateDatabase})
        Me.StatusStrip.Location = New System.Drawing.Point(0, 89)
        Me.StatusStrip.Name = "StatusStrip"
        Me.StatusStrip.Size = New System.Drawing.Size(368, 22)
        Me.StatusStrip.TabIndex = 5
        Me.StatusStrip.Text = "StatusStrip1"
        '
        'statPortConnection
        '
        Me.statPortConnection.BackColor = System.Drawing.Color.Red
        Me.statPortConnection.Name = "statPortConnection"
        Me.statPortConnection.Size = New System.Drawing.Size(132, 17)
        Me.statPortConnection.Text = "Hardware disconnected"
        '
        'StateDatabase
        '
        Me.StateDatabase.BackColor = System.Drawing.Color.Red
        Me.StateDatabase.Name = "StateDatabase"
        Me.StateDatabase.Size = New System.Drawing.Size(129, 17)
        Me.StateDatabase.Text = "Database disconnected"
        '
        'lblLog
        '
        Me.lblLog.AutoSize = True
        Me.lblLog.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLog.Location = New System.Drawing.Point(14, 24)
        Me.lblLog.Name = "lblLog"
        Me.lblLog.Size = New System.Drawing.Size(40, 13)
        Me.lblLog.TabIndex = 6
        Me.lblLog.Text = "Status:"
        '
        'lblEventBox
        '
        Me.lblEventBox.BackColor = System.Drawing.Color.YellowGreen
        Me.lblEventBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblEventBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEventBox.Location = New System.Drawing.Point(75, 24)
        Me.lblEventBox.Name = "lblEventBox"
        Me.lblEventBox.Size = New System.Drawing.Size(291, 16)
        Me.lblEventBox.TabIndex = 8
        Me.lblEventBox.Text = "EVENT"
        Me.lblEventBox.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        Me.Timer1.Interval = 86400000
        '
        'lblAir
        '
        Me.lblAir.AutoSize = True
        Me.lblAir.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAir.Location = New System.Drawing.Point(6, 16)
        Me.lblAir.Name = "lblAir"
        Me.lblAir.Size = New System.Drawing.Size(73, 13)
        Me.lblAir.TabIndex = 4
        Me.lblAir.Text = "Last Hexcode"
        '
        'lblID
        '
        Me.lblID.AutoSize = True
        Me.lblID.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblID.Location = New System.Drawing.Point(141, 15)
        Me.lblID.Name = "lblID"
        Me.lblID.Size = New System.Drawing.Size(112, 13)
        Me.lblID.TabIndex = 5
        Me.lblID.Text = "Last Hex and Callsign:"
        '
        'txtHex
        '
        Me.txtHex.BackColor = System.Drawing.Color.YellowGreen
        Me.txtHex.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtHex.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtHex.Location = New System.Drawing.Point(85, 17)
        Me.txtHex.Name = "txtHex"
        Me.txtHex.Size = New System.Drawing.Size(50, 13)
        Me.txtHex.TabIndex = 8
        Me.txtHex.Text = "HEX"
        Me.txtHex.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txthexcall
        '
        Me.txthexcall.BackColor = System.Drawing.Color.YellowGreen
        Me.txthexcall.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txthexcall.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txthexcall.Location = New System.Drawing.Point(249, 17)
        Me.txthexcall.Name = "txthexcall"
        Me.txthexcall.Size = New System.Drawing.Size(92, 13)
        Me.txthexcall.TabIndex = 9
        Me.txthexcall.Text = "HEX   and   CALL"
        Me.txthexcall.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.txthexcall)
        Me.GroupBox1.Controls.Add(Me.txtHex)
        Me.GroupBox1.Controls.Add(Me.lblID)
        Me.GroupBox1.Controls.Add(Me.lblAir)
        Me.GroupBox1.Location = New System.Drawing.Point(17, 43)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(351, 43)
        Me.GroupBox1.TabIndex = 7
        Me.GroupBox1.TabStop = False
        '
        'Timer2
        '
        Me.Timer2.Interval = 43200000
        '
        'Timer4
        '
        Me.Timer4.Enabled = True
        Me.Timer4.Interval = 60000
        '
        'NotifyIcon1
        '
        Me.NotifyIcon1.Icon = CType(resources.GetObject("NotifyIcon1.Icon"), System.Drawing.Icon)
        Me.NotifyIcon1.Text = "ModeS Logger 2.4a"
        Me.NotifyIcon1.Visible = True
        '
        'Button1
        '
        Me.Button1.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button1.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Button1.Location = New System.Drawing.Point(266, 89)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(71, 22)
        Me.Button1.TabIndex = 9
        Me.Button1.Text = "SystemTray"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(368, 111)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.lblEventBox)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.lblLog)
        Me.Controls.Add(Me.StatusStrip)
        Me.Controls.Add(Me.MenuStrip1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MaximizeBox = False
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "ModeS Logger 4.0"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.StatusStrip.ResumeLayout(False)
        Me.StatusStrip.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ConnectToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StatusStrip As System.Windows.Forms.StatusStrip
    Friend WithEvents statPortConnection As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents lblLog As System.Windows.Forms.Label
    Friend WithEvents SettingsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuStartLogging As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuStopLogging As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuExit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblEventBox As System.Windows.Forms.Label
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents lblAir As System.Windows.Forms.Label
    Friend WithEvents lblID As System.Windows.Forms.Label
    Friend WithEvents txtHex As System.Windows.Forms.Label
    Friend WithEvents txthexcall As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Timer2 As System.Windows.Forms.Timer
    Friend WithEvents Timer3 As System.Windows.Forms.Timer
    Friend WithEvents Timer4 As System.Windows.Forms.Timer
    Friend WithEvents NotifyIcon1 As System.Windows.Forms.NotifyIcon
    Friend WithEvents StateDatabase As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents Button1 As System.Windows.Forms.Button

End Class
