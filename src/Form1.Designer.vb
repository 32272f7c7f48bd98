Partial Class Form1
    Inherits System.Windows.Forms.Form

    Friend WithEvents muStartStop As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
    Friend WithEvents cmNotify As System.Windows.Forms.ContextMenu
    Friend WithEvents miQuit As System.Windows.Forms.MenuItem
    Friend WithEvents windowCheck As System.Windows.Forms.ColumnHeader
    Friend WithEvents NotifyIcon1 As System.Windows.Forms.NotifyIcon
    Friend WithEvents menuHelp As System.Windows.Forms.MenuItem
    Friend WithEvents menuMinimizeTray As System.Windows.Forms.MenuItem
    Friend WithEvents menuOption As System.Windows.Forms.MenuItem
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents WindowClass As System.Windows.Forms.ColumnHeader
    Friend WithEvents scrollSec As System.Windows.Forms.VScrollBar
    Friend WithEvents runButton As System.Windows.Forms.Button
    Friend WithEvents animhelper As System.Windows.Forms.Timer
    Friend WithEvents scrollMin As System.Windows.Forms.VScrollBar
    Friend WithEvents scrollHour As System.Windows.Forms.VScrollBar
    Friend WithEvents txtTime As System.Windows.Forms.TextBox
    Friend WithEvents radNone As System.Windows.Forms.RadioButton
    Friend WithEvents WindowTitle As System.Windows.Forms.ColumnHeader
    Friend WithEvents radLogoff As System.Windows.Forms.RadioButton
    Friend WithEvents butAppSelectNone As System.Windows.Forms.Button
    Friend WithEvents butProcessSelectNone As System.Windows.Forms.Button
    Friend WithEvents radRestart As System.Windows.Forms.RadioButton
    Friend WithEvents lvWindow As System.Windows.Forms.ListView
    Friend WithEvents radShutdown As System.Windows.Forms.RadioButton
    Friend WithEvents txtConfirm As System.Windows.Forms.TextBox
    Friend WithEvents ProcessCheck As System.Windows.Forms.ColumnHeader
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents chkForce As System.Windows.Forms.CheckBox
    Friend WithEvents panelSystem As System.Windows.Forms.Panel
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents chkActivateScreenSaver As System.Windows.Forms.CheckBox
    Friend WithEvents chkCloseOnTimeout As System.Windows.Forms.CheckBox
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents chkShowAllUser As System.Windows.Forms.CheckBox
    Friend WithEvents lblNumProc As System.Windows.Forms.Label
    Friend WithEvents lblNumWin As System.Windows.Forms.Label
    Friend WithEvents butRefreshProc As System.Windows.Forms.Button
    Friend WithEvents moduleName As System.Windows.Forms.ColumnHeader
    Friend WithEvents chkDynamicUpdateList As System.Windows.Forms.CheckBox
    Friend WithEvents ProcName As System.Windows.Forms.ColumnHeader
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents PID As System.Windows.Forms.ColumnHeader
    Friend WithEvents Processes As System.Windows.Forms.TabPage
    Friend WithEvents Applications As System.Windows.Forms.TabPage
    Friend WithEvents lvProcess As System.Windows.Forms.ListView
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents menuCommandLine As System.Windows.Forms.MenuItem
    Friend WithEvents menuAbout As System.Windows.Forms.MenuItem
    Friend WithEvents chkKillProcess As System.Windows.Forms.CheckBox

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Form1))
        Me.runButton = New System.Windows.Forms.Button()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.butRefreshProc = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.chkActivateScreenSaver = New System.Windows.Forms.CheckBox()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.animhelper = New System.Windows.Forms.Timer(Me.components)
        Me.chkCloseOnTimeout = New System.Windows.Forms.CheckBox()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.Applications = New System.Windows.Forms.TabPage()
        Me.butAppSelectNone = New System.Windows.Forms.Button()
        Me.lblNumWin = New System.Windows.Forms.Label()
        Me.lvWindow = New System.Windows.Forms.ListView()
        Me.windowCheck = New System.Windows.Forms.ColumnHeader()
        Me.WindowTitle = New System.Windows.Forms.ColumnHeader()
        Me.WindowClass = New System.Windows.Forms.ColumnHeader()
        Me.Processes = New System.Windows.Forms.TabPage()
        Me.butProcessSelectNone = New System.Windows.Forms.Button()
        Me.lblNumProc = New System.Windows.Forms.Label()
        Me.lvProcess = New System.Windows.Forms.ListView()
        Me.ProcessCheck = New System.Windows.Forms.ColumnHeader()
        Me.PID = New System.Windows.Forms.ColumnHeader()
        Me.ProcName = New System.Windows.Forms.ColumnHeader()
        Me.moduleName = New System.Windows.Forms.ColumnHeader()
        Me.chkShowAllUser = New System.Windows.Forms.CheckBox()
        Me.chkKillProcess = New System.Windows.Forms.CheckBox()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.panelSystem = New System.Windows.Forms.Panel()
        Me.chkForce = New System.Windows.Forms.CheckBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtConfirm = New System.Windows.Forms.TextBox()
        Me.radShutdown = New System.Windows.Forms.RadioButton()
        Me.radRestart = New System.Windows.Forms.RadioButton()
        Me.radLogoff = New System.Windows.Forms.RadioButton()
        Me.radNone = New System.Windows.Forms.RadioButton()
        Me.txtTime = New System.Windows.Forms.TextBox()
        Me.scrollHour = New System.Windows.Forms.VScrollBar()
        Me.scrollMin = New System.Windows.Forms.VScrollBar()
        Me.scrollSec = New System.Windows.Forms.VScrollBar()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.MainMenu1 = New System.Windows.Forms.MainMenu()
        Me.menuOption = New System.Windows.Forms.MenuItem()
        Me.menuMinimizeTray = New System.Windows.Forms.MenuItem()
        Me.menuHelp = New System.Windows.Forms.MenuItem()
        Me.menuAbout = New System.Windows.Forms.MenuItem()
        Me.menuCommandLine = New System.Windows.Forms.MenuItem()
        Me.NotifyIcon1 = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.cmNotify = New System.Windows.Forms.ContextMenu()
        Me.muStartStop = New System.Windows.Forms.MenuItem()
        Me.MenuItem4 = New System.Windows.Forms.MenuItem()
        Me.miQuit = New System.Windows.Forms.MenuItem()
        Me.chkDynamicUpdateList = New System.Windows.Forms.CheckBox()
        Me.TabControl1.SuspendLayout()
        Me.Applications.SuspendLayout()
        Me.Processes.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.panelSystem.SuspendLayout()
        Me.SuspendLayout()
        '
        'runButton
        '
        Me.runButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.runButton.Location = New System.Drawing.Point(40, 16)
        Me.runButton.Name = "runButton"
        Me.runButton.Size = New System.Drawing.Size(128, 48)
        Me.runButton.TabIndex = 0
        Me.runButton.Text = "Start"
        '
        'Timer1
        '
        Me.Timer1.Interval = 1000
        '
        'butRefreshProc
        '
        Me.butRefreshProc.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.butRefreshProc.Location = New System.Drawing.Point(424, 296)
        Me.butRefreshProc.Name = "butRefreshProc"
        Me.butRefreshProc.Size = New System.Drawing.Size(88, 24)
        Me.butRefreshProc.TabIndex = 5
        Me.butRefreshProc.Text = "Refresh Lists"
        Me.ToolTip1.SetToolTip(Me.butRefreshProc, "Refresh Application and Process list")
        '
        'Label1
        '
        Me.Label1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.Location = New System.Drawing.Point(16, 304)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(400, 16)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "Label1"
        '
        'chkActivateScreenSaver
        '
        Me.chkActivateScreenSaver.Checked = True
        Me.chkActivateScreenSaver.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkActivateScreenSaver.Location = New System.Drawing.Point(352, 32)
        Me.chkActivateScreenSaver.Name = "chkActivateScreenSaver"
        Me.chkActivateScreenSaver.Size = New System.Drawing.Size(160, 24)
        Me.chkActivateScreenSaver.TabIndex = 7
        Me.chkActivateScreenSaver.Text = "Activate ScreenSaver"
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ProgressBar1.Location = New System.Drawing.Point(0, 329)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(520, 16)
        Me.ProgressBar1.Step = 1
        Me.ProgressBar1.TabIndex = 8
        Me.ProgressBar1.Value = 100
        '
        'animhelper
        '
        Me.animhelper.Interval = 200
        '
        'chkCloseOnTimeout
        '
        Me.chkCloseOnTimeout.Checked = True
        Me.chkCloseOnTimeout.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkCloseOnTimeout.Location = New System.Drawing.Point(352, 56)
        Me.chkCloseOnTimeout.Name = "chkCloseOnTimeout"
        Me.chkCloseOnTimeout.Size = New System.Drawing.Size(160, 24)
        Me.chkCloseOnTimeout.TabIndex = 11
        Me.chkCloseOnTimeout.Text = "Self-close on Timeout"
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.AddRange(New System.Windows.Forms.Control() {Me.Applications, Me.Processes, Me.TabPage1})
        Me.TabControl1.Location = New System.Drawing.Point(8, 80)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(504, 208)
        Me.TabControl1.TabIndex = 13
        '
        'Applications
        '
        Me.Applications.Controls.AddRange(New System.Windows.Forms.Control() {Me.butAppSelectNone, Me.lblNumWin, Me.lvWindow})
        Me.Applications.Location = New System.Drawing.Point(4, 22)
        Me.Applications.Name = "Applications"
        Me.Applications.Size = New System.Drawing.Size(496, 182)
        Me.Applications.TabIndex = 0
        Me.Applications.Text = "Applications"
        '
        'butAppSelectNone
        '
        Me.butAppSelectNone.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.butAppSelectNone.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butAppSelectNone.Location = New System.Drawing.Point(96, 162)
        Me.butAppSelectNone.Name = "butAppSelectNone"
        Me.butAppSelectNone.Size = New System.Drawing.Size(64, 16)
        Me.butAppSelectNone.TabIndex = 19
        Me.butAppSelectNone.Text = "Select None"
        '
        'lblNumWin
        '
        Me.lblNumWin.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblNumWin.Location = New System.Drawing.Point(8, 164)
        Me.lblNumWin.Name = "lblNumWin"
        Me.lblNumWin.Size = New System.Drawing.Size(88, 16)
        Me.lblNumWin.TabIndex = 18
        Me.lblNumWin.Text = "numWin"
        '
        'lvWindow
        '
        Me.lvWindow.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom _
                    Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvWindow.BackColor = System.Drawing.SystemColors.Window
        Me.lvWindow.CheckBoxes = True
        Me.lvWindow.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.windowCheck, Me.WindowTitle, Me.WindowClass})
        Me.lvWindow.GridLines = True
        Me.lvWindow.Name = "lvWindow"
        Me.lvWindow.Size = New System.Drawing.Size(496, 160)
        Me.lvWindow.TabIndex = 17
        Me.lvWindow.View = System.Windows.Forms.View.Details
        '
        'windowCheck
        '
        Me.windowCheck.Text = ""
        Me.windowCheck.Width = 20
        '
        'WindowTitle
        '
        Me.WindowTitle.Text = "Window Title"
        Me.WindowTitle.Width = 250
        '
        'WindowClass
        '
        Me.WindowClass.Text = "Class"
        Me.WindowClass.Width = 220
        '
        'Processes
        '
        Me.Processes.Controls.AddRange(New System.Windows.Forms.Control() {Me.butProcessSelectNone, Me.lblNumProc, Me.lvProcess, Me.chkShowAllUser, Me.chkKillProcess})
        Me.Processes.Location = New System.Drawing.Point(4, 22)
        Me.Processes.Name = "Processes"
        Me.Processes.Size = New System.Drawing.Size(496, 162)
        Me.Processes.TabIndex = 1
        Me.Processes.Text = "Processes"
        '
        'butProcessSelectNone
        '
        Me.butProcessSelectNone.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.butProcessSelectNone.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butProcessSelectNone.Location = New System.Drawing.Point(96, 142)
        Me.butProcessSelectNone.Name = "butProcessSelectNone"
        Me.butProcessSelectNone.Size = New System.Drawing.Size(64, 16)
        Me.butProcessSelectNone.TabIndex = 20
        Me.butProcessSelectNone.Text = "Select None"
        '
        'lblNumProc
        '
        Me.lblNumProc.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblNumProc.Location = New System.Drawing.Point(8, 144)
        Me.lblNumProc.Name = "lblNumProc"
        Me.lblNumProc.Size = New System.Drawing.Size(88, 16)
        Me.lblNumProc.TabIndex = 17
        Me.lblNumProc.Text = "numProc"
        '
        'lvProcess
        '
        Me.lvProcess.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom _
                    Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvProcess.CheckBoxes = True
        Me.lvProcess.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ProcessCheck, Me.PID, Me.ProcName, Me.moduleName})
        Me.lvProcess.GridLines = True
        Me.lvProcess.Name = "lvProcess"
        Me.lvProcess.Size = New System.Drawing.Size(496, 140)
        Me.lvProcess.TabIndex = 16
        Me.lvProcess.View = System.Windows.Forms.View.Details
        '
        'ProcessCheck
        '
        Me.ProcessCheck.Text = ""
        Me.ProcessCheck.Width = 20
        '
        'PID
        '
        Me.PID.Text = "PID"
        Me.PID.Width = 70
        '
        'ProcName
        '
        Me.ProcName.Text = "Process Name"
        Me.ProcName.Width = 150
        '
        'moduleName
        '
        Me.moduleName.Text = "Module Name"
        Me.moduleName.Width = 255
        '
        'chkShowAllUser
        '
        Me.chkShowAllUser.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkShowAllUser.Location = New System.Drawing.Point(272, 144)
        Me.chkShowAllUser.Name = "chkShowAllUser"
        Me.chkShowAllUser.Size = New System.Drawing.Size(128, 16)
        Me.chkShowAllUser.TabIndex = 15
        Me.chkShowAllUser.Text = "Show From All Users"
        Me.chkShowAllUser.Visible = False
        '
        'chkKillProcess
        '
        Me.chkKillProcess.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkKillProcess.Location = New System.Drawing.Point(408, 144)
        Me.chkKillProcess.Name = "chkKillProcess"
        Me.chkKillProcess.Size = New System.Drawing.Size(96, 16)
        Me.chkKillProcess.TabIndex = 14
        Me.chkKillProcess.Text = "KILL process"
        '
        'TabPage1
        '
        Me.TabPage1.Controls.AddRange(New System.Windows.Forms.Control() {Me.panelSystem})
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(496, 162)
        Me.TabPage1.TabIndex = 2
        Me.TabPage1.Text = "System"
        '
        'panelSystem
        '
        Me.panelSystem.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom _
                    Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.panelSystem.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.panelSystem.Controls.AddRange(New System.Windows.Forms.Control() {Me.chkForce, Me.Label2, Me.txtConfirm, Me.radShutdown, Me.radRestart, Me.radLogoff, Me.radNone})
        Me.panelSystem.Name = "panelSystem"
        Me.panelSystem.Size = New System.Drawing.Size(496, 164)
        Me.panelSystem.TabIndex = 7
        '
        'chkForce
        '
        Me.chkForce.Enabled = False
        Me.chkForce.Location = New System.Drawing.Point(70, 122)
        Me.chkForce.Name = "chkForce"
        Me.chkForce.Size = New System.Drawing.Size(120, 24)
        Me.chkForce.TabIndex = 13
        Me.chkForce.Text = "FORCEIFHUNG"
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(238, 42)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(184, 23)
        Me.Label2.TabIndex = 12
        Me.Label2.Text = "Type CONFIRM below"
        '
        'txtConfirm
        '
        Me.txtConfirm.Location = New System.Drawing.Point(270, 74)
        Me.txtConfirm.Name = "txtConfirm"
        Me.txtConfirm.Size = New System.Drawing.Size(112, 20)
        Me.txtConfirm.TabIndex = 11
        Me.txtConfirm.Text = ""
        '
        'radShutdown
        '
        Me.radShutdown.Enabled = False
        Me.radShutdown.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.radShutdown.Location = New System.Drawing.Point(70, 90)
        Me.radShutdown.Name = "radShutdown"
        Me.radShutdown.TabIndex = 10
        Me.radShutdown.Text = "Shutdown"
        '
        'radRestart
        '
        Me.radRestart.Enabled = False
        Me.radRestart.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.radRestart.Location = New System.Drawing.Point(70, 66)
        Me.radRestart.Name = "radRestart"
        Me.radRestart.TabIndex = 9
        Me.radRestart.Text = "Restart"
        '
        'radLogoff
        '
        Me.radLogoff.Enabled = False
        Me.radLogoff.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.radLogoff.Location = New System.Drawing.Point(70, 42)
        Me.radLogoff.Name = "radLogoff"
        Me.radLogoff.TabIndex = 8
        Me.radLogoff.Text = "Log Off"
        '
        'radNone
        '
        Me.radNone.Checked = True
        Me.radNone.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.radNone.Location = New System.Drawing.Point(70, 18)
        Me.radNone.Name = "radNone"
        Me.radNone.TabIndex = 7
        Me.radNone.TabStop = True
        Me.radNone.Text = "No Action"
        '
        'txtTime
        '
        Me.txtTime.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTime.Location = New System.Drawing.Point(192, 24)
        Me.txtTime.Name = "txtTime"
        Me.txtTime.Size = New System.Drawing.Size(88, 26)
        Me.txtTime.TabIndex = 18
        Me.txtTime.Text = "00:00:00"
        Me.txtTime.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'scrollHour
        '
        Me.scrollHour.Location = New System.Drawing.Point(280, 24)
        Me.scrollHour.Name = "scrollHour"
        Me.scrollHour.Size = New System.Drawing.Size(16, 24)
        Me.scrollHour.TabIndex = 19
        Me.ToolTip1.SetToolTip(Me.scrollHour, "Increment or decrement hours")
        '
        'scrollMin
        '
        Me.scrollMin.Location = New System.Drawing.Point(296, 24)
        Me.scrollMin.Name = "scrollMin"
        Me.scrollMin.Size = New System.Drawing.Size(16, 24)
        Me.scrollMin.TabIndex = 20
        Me.ToolTip1.SetToolTip(Me.scrollMin, "Increment or decrement minutes")
        '
        'scrollSec
        '
        Me.scrollSec.Location = New System.Drawing.Point(312, 24)
        Me.scrollSec.Name = "scrollSec"
        Me.scrollSec.Size = New System.Drawing.Size(16, 24)
        Me.scrollSec.TabIndex = 21
        Me.ToolTip1.SetToolTip(Me.scrollSec, "Increment or decrement seconds")
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.menuOption, Me.menuHelp})
        '
        'menuOption
        '
        Me.menuOption.Index = 0
        Me.menuOption.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.menuMinimizeTray})
        Me.menuOption.Text = "Options"
        '
        'menuMinimizeTray
        '
        Me.menuMinimizeTray.Index = 0
        Me.menuMinimizeTray.Text = "Minimize to Tray"
        '
        'menuHelp
        '
        Me.menuHelp.Index = 1
        Me.menuHelp.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.menuAbout, Me.menuCommandLine})
        Me.menuHelp.Text = "Help"
        '
        'menuAbout
        '
        Me.menuAbout.Index = 0
        Me.menuAbout.Text = "About"
        '
        'menuCommandLine
        '
        Me.menuCommandLine.Index = 1
        Me.menuCommandLine.Text = "Command Line Info"
        '
        'NotifyIcon1
        '
        Me.NotifyIcon1.ContextMenu = Me.cmNotify
        Me.NotifyIcon1.Icon = CType(resources.GetObject("NotifyIcon1.Icon"), System.Drawing.Icon)
        Me.NotifyIcon1.Text = "Timed Shut Down"
        '
        'cmNotify
        '
        Me.cmNotify.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.muStartStop, Me.MenuItem4, Me.miQuit})
        '
        'muStartStop
        '
        Me.muStartStop.Index = 0
        Me.muStartStop.Text = "Start"
        '
        'MenuItem4
        '
        Me.MenuItem4.Index = 1
        Me.MenuItem4.Text = "-"
        '
        'miQuit
        '
        Me.miQuit.Index = 2
        Me.miQuit.Text = "Quit"
        '
        'chkDynamicUpdateList
        '
        Me.chkDynamicUpdateList.Checked = True
        Me.chkDynamicUpdateList.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkDynamicUpdateList.Location = New System.Drawing.Point(352, 8)
        Me.chkDynamicUpdateList.Name = "chkDynamicUpdateList"
        Me.chkDynamicUpdateList.Size = New System.Drawing.Size(160, 24)
        Me.chkDynamicUpdateList.TabIndex = 22
        Me.chkDynamicUpdateList.Text = "Dynamic Update Lists"
        '
        'Form1
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(520, 345)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.chkDynamicUpdateList, Me.scrollSec, Me.scrollMin, Me.txtTime, Me.TabControl1, Me.chkCloseOnTimeout, Me.ProgressBar1, Me.chkActivateScreenSaver, Me.Label1, Me.butRefreshProc, Me.runButton, Me.scrollHour})
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Menu = Me.MainMenu1
        Me.MinimumSize = New System.Drawing.Size(528, 392)
        Me.Name = "Form1"
        Me.Text = "Timed Shutdown"
        Me.TabControl1.ResumeLayout(False)
        Me.Applications.ResumeLayout(False)
        Me.Processes.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.panelSystem.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
