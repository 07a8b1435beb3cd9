<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmIndexStatus
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents MSTIndexerNotification As System.Windows.Forms.NotifyIcon
    Friend WithEvents NotifyMenu As System.Windows.Forms.ContextMenu
    Friend WithEvents MenuExit As System.Windows.Forms.MenuItem
    Friend WithEvents MenuOpen As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents StatusBar1 As System.Windows.Forms.StatusBar
    Friend WithEvents StatusBarPanel1 As System.Windows.Forms.StatusBarPanel
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents NotifyTimer As System.Windows.Forms.Timer
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtRootFolder As System.Windows.Forms.TextBox
    Friend WithEvents bttnFolder As System.Windows.Forms.Button
    Friend WithEvents TimeSunday As System.Windows.Forms.DateTimePicker
    Friend WithEvents chkSunday As System.Windows.Forms.CheckBox
    Friend WithEvents chkMonday As System.Windows.Forms.CheckBox
    Friend WithEvents TimeMonday As System.Windows.Forms.DateTimePicker
    Friend WithEvents chkTuesday As System.Windows.Forms.CheckBox
    Friend WithEvents TimeTuesday As System.Windows.Forms.DateTimePicker
    Friend WithEvents chkWednesday As System.Windows.Forms.CheckBox
    Friend WithEvents TimeWednesday As System.Windows.Forms.DateTimePicker
    Friend WithEvents chkThursday As System.Windows.Forms.CheckBox
    Friend WithEvents TimeThursday As System.Windows.Forms.DateTimePicker
    Friend WithEvents chkFriday As System.Windows.Forms.CheckBox
    Friend WithEvents TimeFriday As System.Windows.Forms.DateTimePicker
    Friend WithEvents chkSaturday As System.Windows.Forms.CheckBox
    Friend WithEvents TimeSaturday As System.Windows.Forms.DateTimePicker
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents MenuViewLog As System.Windows.Forms.MenuItem
    Friend WithEvents MenuClearLog As System.Windows.Forms.MenuItem
    Friend WithEvents MenuAbout As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem6 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuIndexNow As System.Windows.Forms.MenuItem
    Friend WithEvents chkIndexThumbs As System.Windows.Forms.CheckBox
    Friend WithEvents MenuStopIndexing As System.Windows.Forms.MenuItem

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmIndexStatus))
        Me.MSTIndexerNotification = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.NotifyMenu = New System.Windows.Forms.ContextMenu
        Me.MenuOpen = New System.Windows.Forms.MenuItem
        Me.MenuIndexNow = New System.Windows.Forms.MenuItem
        Me.MenuStopIndexing = New System.Windows.Forms.MenuItem
        Me.MenuItem5 = New System.Windows.Forms.MenuItem
        Me.MenuViewLog = New System.Windows.Forms.MenuItem
        Me.MenuClearLog = New System.Windows.Forms.MenuItem
        Me.MenuItem6 = New System.Windows.Forms.MenuItem
        Me.MenuAbout = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.MenuExit = New System.Windows.Forms.MenuItem
        Me.StatusBar1 = New System.Windows.Forms.StatusBar
        Me.StatusBarPanel1 = New System.Windows.Forms.StatusBarPanel
        Me.TimeSunday = New System.Windows.Forms.DateTimePicker
        Me.chkSunday = New System.Windows.Forms.CheckBox
        Me.chkMonday = New System.Windows.Forms.CheckBox
        Me.TimeMonday = New System.Windows.Forms.DateTimePicker
        Me.chkTuesday = New System.Windows.Forms.CheckBox
        Me.TimeTuesday = New System.Windows.Forms.DateTimePicker
        Me.chkWednesday = New System.Windows.Forms.CheckBox
        Me.TimeWednesday = New System.Windows.Forms.DateTimePicker
        Me.chkThursday = New System.Windows.Forms.CheckBox
        Me.TimeThursday = New System.Windows.Forms.DateTimePicker
        Me.chkFriday = New System.Windows.Forms.CheckBox
        Me.TimeFriday = New System.Windows.Forms.DateTimePicker
        Me.chkSaturday = New System.Windows.Forms.CheckBox
        Me.TimeSaturday = New System.Windows.Forms.DateTimePicker
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.chkIndexThumbs = New System.Windows.Forms.CheckBox
        Me.NotifyTimer = New System.Windows.Forms.Timer(Me.components)
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtRootFolder = New System.Windows.Forms.TextBox
        Me.bttnFolder = New System.Windows.Forms.Button
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        CType(Me.StatusBarPanel1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'MSTIndexerNotification
        '
        Me.MSTIndexerNotification.ContextMenu = Me.NotifyMenu
        Me.MSTIndexerNotification.Icon = CType(resources.GetObject("MSTIndexerNotification.Icon"), System.Drawing.Icon)
        Me.MSTIndexerNotification.Text = "Rendalor - Master Software Tools Trace Indexing"
        Me.MSTIndexerNotification.Visible = True
        '
        'NotifyMenu
        '
        Me.NotifyMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuOpen, Me.MenuIndexNow, Me.MenuStopIndexing, Me.MenuItem5, Me.MenuViewLog, Me.MenuClearLog, Me.MenuItem6, Me.MenuAbout, Me.MenuItem2, Me.MenuExit})
        '
        'MenuOpen
        '
        Me.MenuOpen.Index = 0
        Me.MenuOpen.Text = "&Open"
        '
        'MenuIndexNow
        '
        Me.MenuIndexNow.Index = 1
        Me.MenuIndexNow.Text = "Index Now"
        '
        'MenuStopIndexing
        '
        Me.MenuStopIndexing.Enabled = False
        Me.MenuStopIndexing.Index = 2
        Me.MenuStopIndexing.Text = "Stop Indexing"
        '
        'MenuItem5
        '
        Me.MenuItem5.Index = 3
        Me.MenuItem5.Text = "-"
        '
        'MenuViewLog
        '
        Me.MenuViewLog.Index = 4
        Me.MenuViewLog.Text = "View Indexing Log"
        '
        'MenuClearLog
        '
        Me.MenuClearLog.Index = 5
        Me.MenuClearLog.Text = "Clear Indexing Log"
        '
        'MenuItem6
        '
        Me.MenuItem6.Index = 6
        Me.MenuItem6.Text = "-"
        '
        'MenuAbout
        '
        Me.MenuAbout.Index = 7
        Me.MenuAbout.Text = "About ..."
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 8
        Me.MenuItem2.Text = "-"
        '
        'MenuExit
        '
        Me.MenuExit.Index = 9
        Me.MenuExit.Text = "E&xit"
        '
        'StatusBar1
        '
        Me.StatusBar1.Location = New System.Drawing.Point(0, 152)
        Me.StatusBar1.Name = "StatusBar1"
        Me.StatusBar1.Panels.AddRange(New System.Windows.Forms.StatusBarPanel() {Me.StatusBarPanel1})
        Me.StatusBar1.ShowPanels = True
        Me.StatusBar1.Size = New System.Drawing.Size(406, 22)
        Me.StatusBar1.SizingGrip = False
        Me.StatusBar1.TabIndex = 0
        Me.StatusBar1.Text = "StatusBar1"
        '
        'StatusBarPanel1
        '
        Me.StatusBarPanel1.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Spring
        Me.StatusBarPanel1.Width = 406
        '
        'TimeSunday
        '
        Me.TimeSunday.Format = System.Windows.Forms.DateTimePickerFormat.Time
        Me.TimeSunday.Location = New System.Drawing.Point(94, 20)
        Me.TimeSunday.Name = "TimeSunday"
        Me.TimeSunday.ShowUpDown = True
        Me.TimeSunday.Size = New System.Drawing.Size(91, 20)
        Me.TimeSunday.TabIndex = 3
        Me.TimeSunday.Value = New Date(2006, 7, 6, 1, 0, 0, 0)
        '
        'chkSunday
        '
        Me.chkSunday.Location = New System.Drawing.Point(9, 22)
        Me.chkSunday.Name = "chkSunday"
        Me.chkSunday.Size = New System.Drawing.Size(84, 16)
        Me.chkSunday.TabIndex = 4
        Me.chkSunday.Text = "Sunday"
        '
        'chkMonday
        '
        Me.chkMonday.Location = New System.Drawing.Point(9, 44)
        Me.chkMonday.Name = "chkMonday"
        Me.chkMonday.Size = New System.Drawing.Size(84, 16)
        Me.chkMonday.TabIndex = 6
        Me.chkMonday.Text = "Monday"
        '
        'TimeMonday
        '
        Me.TimeMonday.Format = System.Windows.Forms.DateTimePickerFormat.Time
        Me.TimeMonday.Location = New System.Drawing.Point(94, 42)
        Me.TimeMonday.Name = "TimeMonday"
        Me.TimeMonday.ShowUpDown = True
        Me.TimeMonday.Size = New System.Drawing.Size(91, 20)
        Me.TimeMonday.TabIndex = 5
        Me.TimeMonday.Value = New Date(2006, 7, 6, 1, 0, 0, 0)
        '
        'chkTuesday
        '
        Me.chkTuesday.Location = New System.Drawing.Point(9, 66)
        Me.chkTuesday.Name = "chkTuesday"
        Me.chkTuesday.Size = New System.Drawing.Size(84, 16)
        Me.chkTuesday.TabIndex = 8
        Me.chkTuesday.Text = "Tuesday"
        '
        'TimeTuesday
        '
        Me.TimeTuesday.Format = System.Windows.Forms.DateTimePickerFormat.Time
        Me.TimeTuesday.Location = New System.Drawing.Point(94, 64)
        Me.TimeTuesday.Name = "TimeTuesday"
        Me.TimeTuesday.ShowUpDown = True
        Me.TimeTuesday.Size = New System.Drawing.Size(91, 20)
        Me.TimeTuesday.TabIndex = 7
        Me.TimeTuesday.Value = New Date(2006, 7, 6, 1, 0, 0, 0)
        '
        'chkWednesday
        '
        Me.chkWednesday.Location = New System.Drawing.Point(9, 88)
        Me.chkWednesday.Name = "chkWednesday"
        Me.chkWednesday.Size = New System.Drawing.Size(84, 16)
        Me.chkWednesday.TabIndex = 10
        Me.chkWednesday.Text = "Wednesday"
        '
        'TimeWednesday
        '
        Me.TimeWednesday.Format = System.Windows.Forms.DateTimePickerFormat.Time
        Me.TimeWednesday.Location = New System.Drawing.Point(94, 86)
        Me.TimeWednesday.Name = "TimeWednesday"
        Me.TimeWednesday.ShowUpDown = True
        Me.TimeWednesday.Size = New System.Drawing.Size(91, 20)
        Me.TimeWednesday.TabIndex = 9
        Me.TimeWednesday.Value = New Date(2006, 7, 6, 1, 0, 0, 0)
        '
        'chkThursday
        '
        Me.chkThursday.Location = New System.Drawing.Point(198, 22)
        Me.chkThursday.Name = "chkThursday"
        Me.chkThursday.Size = New System.Drawing.Size(84, 16)
        Me.chkThursday.TabIndex = 12
        Me.chkThursday.Text = "Thursday"
        '
        'TimeThursday
        '
        Me.TimeThursday.Format = System.Windows.Forms.DateTimePickerFormat.Time
        Me.TimeThursday.Location = New System.Drawing.Point(282, 20)
        Me.TimeThursday.Name = "TimeThursday"
        Me.TimeThursday.ShowUpDown = True
        Me.TimeThursday.Size = New System.Drawing.Size(91, 20)
        Me.TimeThursday.TabIndex = 11
        Me.TimeThursday.Value = New Date(2006, 7, 6, 1, 0, 0, 0)
        '
        'chkFriday
        '
        Me.chkFriday.Location = New System.Drawing.Point(198, 44)
        Me.chkFriday.Name = "chkFriday"
        Me.chkFriday.Size = New System.Drawing.Size(84, 16)
        Me.chkFriday.TabIndex = 14
        Me.chkFriday.Text = "Friday"
        '
        'TimeFriday
        '
        Me.TimeFriday.Format = System.Windows.Forms.DateTimePickerFormat.Time
        Me.TimeFriday.Location = New System.Drawing.Point(282, 42)
        Me.TimeFriday.Name = "TimeFriday"
        Me.TimeFriday.ShowUpDown = True
        Me.TimeFriday.Size = New System.Drawing.Size(91, 20)
        Me.TimeFriday.TabIndex = 13
        Me.TimeFriday.Value = New Date(2006, 7, 6, 1, 0, 0, 0)
        '
        'chkSaturday
        '
        Me.chkSaturday.Location = New System.Drawing.Point(198, 66)
        Me.chkSaturday.Name = "chkSaturday"
        Me.chkSaturday.Size = New System.Drawing.Size(84, 16)
        Me.chkSaturday.TabIndex = 16
        Me.chkSaturday.Text = "Saturday"
        '
        'TimeSaturday
        '
        Me.TimeSaturday.Format = System.Windows.Forms.DateTimePickerFormat.Time
        Me.TimeSaturday.Location = New System.Drawing.Point(282, 64)
        Me.TimeSaturday.Name = "TimeSaturday"
        Me.TimeSaturday.ShowUpDown = True
        Me.TimeSaturday.Size = New System.Drawing.Size(91, 20)
        Me.TimeSaturday.TabIndex = 15
        Me.TimeSaturday.Value = New Date(2006, 7, 6, 1, 0, 0, 0)
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox1.Controls.Add(Me.chkIndexThumbs)
        Me.GroupBox1.Controls.Add(Me.chkWednesday)
        Me.GroupBox1.Controls.Add(Me.chkFriday)
        Me.GroupBox1.Controls.Add(Me.chkTuesday)
        Me.GroupBox1.Controls.Add(Me.chkSaturday)
        Me.GroupBox1.Controls.Add(Me.chkMonday)
        Me.GroupBox1.Controls.Add(Me.chkThursday)
        Me.GroupBox1.Controls.Add(Me.chkSunday)
        Me.GroupBox1.Controls.Add(Me.TimeWednesday)
        Me.GroupBox1.Controls.Add(Me.TimeTuesday)
        Me.GroupBox1.Controls.Add(Me.TimeFriday)
        Me.GroupBox1.Controls.Add(Me.TimeThursday)
        Me.GroupBox1.Controls.Add(Me.TimeSunday)
        Me.GroupBox1.Controls.Add(Me.TimeSaturday)
        Me.GroupBox1.Controls.Add(Me.TimeMonday)
        Me.GroupBox1.Location = New System.Drawing.Point(14, 36)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(382, 112)
        Me.GroupBox1.TabIndex = 17
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Indexing Schedule"
        '
        'chkIndexThumbs
        '
        Me.chkIndexThumbs.Location = New System.Drawing.Point(198, 88)
        Me.chkIndexThumbs.Name = "chkIndexThumbs"
        Me.chkIndexThumbs.Size = New System.Drawing.Size(168, 16)
        Me.chkIndexThumbs.TabIndex = 18
        Me.chkIndexThumbs.Text = "Include thumbnails in index"
        '
        'NotifyTimer
        '
        Me.NotifyTimer.Enabled = True
        Me.NotifyTimer.Interval = 60000
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(11, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(66, 16)
        Me.Label1.TabIndex = 22
        Me.Label1.Text = "Root Folder:"
        '
        'txtRootFolder
        '
        Me.txtRootFolder.Location = New System.Drawing.Point(79, 10)
        Me.txtRootFolder.Name = "txtRootFolder"
        Me.txtRootFolder.Size = New System.Drawing.Size(291, 20)
        Me.txtRootFolder.TabIndex = 23
        Me.txtRootFolder.Text = "C:\"
        '
        'bttnFolder
        '
        Me.bttnFolder.Image = CType(resources.GetObject("bttnFolder.Image"), System.Drawing.Image)
        Me.bttnFolder.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.bttnFolder.Location = New System.Drawing.Point(372, 9)
        Me.bttnFolder.Name = "bttnFolder"
        Me.bttnFolder.Size = New System.Drawing.Size(26, 24)
        Me.bttnFolder.TabIndex = 24
        '
        'ImageList1
        '
        Me.ImageList1.ImageSize = New System.Drawing.Size(64, 24)
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        '
        'frmIndexStatus
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(406, 174)
        Me.Controls.Add(Me.bttnFolder)
        Me.Controls.Add(Me.txtRootFolder)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.StatusBar1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmIndexStatus"
        Me.Text = "  MST File Indexing"
        CType(Me.StatusBarPanel1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
