' Keeps a tray form that runs a folder index on a schedule, on a background thread. The per-day
' checkboxes and time pickers, the root folder and the thumbnail option are read from the current
' user's registry on Load and written back on every close attempt. On each NotifyTimer tick, every
' checked day is passed to TestThisDate, which weighs the scheduled moment against the clock and
' the indexer's LastIndexed. When a day is due, a below-normal-priority thread runs IndexNow.
' IamIndexing stops overlapping runs, and SetText and SetButtonState move the worker's UI updates
' onto the form's thread.
Imports System.Threading
Imports Microsoft.VisualBasic.DateInterval
Imports Microsoft.Win32.Registry
Imports System.IO

Public Class frmIndexStatus

    ''' <summary>
    ''' Set only by the Exit menu item; while it is False, a user close hides the form instead of
    ''' ending the program.
    ''' </summary>
    Dim CloseFlag As Boolean = False
    ''' <summary>
    ''' True until the first Activated event, which hides the form so the program starts in the
    ''' tray.
    ''' </summary>
    Dim OpenFlag As Boolean = True
    ''' <summary>
    ''' Set before the worker starts and cleared at the end of IndexNow; it blocks a second run and
    ''' enables the Stop menu item.
    ''' </summary>
    Dim IamIndexing As Boolean = False
    ''' <summary>
    ''' Cached copy of chkIndexThumbs, refreshed by LoadPreferences and SavePreferences and handed
    ''' to the indexer at the start of each run.
    ''' </summary>
    Dim IndexThumbs As Boolean = True
    Dim LogFile As String = Application.StartupPath & "\Index.log"
    ''' <summary>
    ''' WithEvents lets IndexingFolder events raised during NewIndex reach MyIndexer_IndexingFolder.
    ''' </summary>
    Private WithEvents MyIndexer As New TraceIndexer.Indexer

    Private Sub MSTIndexerNotification_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles MSTIndexerNotification.DoubleClick

        Me.Show()
        Activate()

    End Sub

    Private Sub MenuOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuOpen.Click

        Me.Show()
        Activate()

    End Sub

    Private Sub MenuExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuExit.Click

        CloseFlag = True
        Me.Close()

    End Sub

    Private Sub frmIndexStatus_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' Runs on every close attempt, cancelled ones included, so schedule edits persist even
        ' when the window is only hidden.
        SavePreferences()

        Me.Hide()
        ' A user close ends the form only after Exit set CloseFlag, and otherwise it is cancelled.
        ' Any other reason, such as a system shutdown, always proceeds and removes the tray icon.
        If e.CloseReason = CloseReason.UserClosing Then
            If CloseFlag = True Then
                MSTIndexerNotification.Dispose()
            End If
            ' The second = is a comparison, so Cancel becomes True exactly when CloseFlag is
            ' False.
            e.Cancel = CloseFlag = False
        Else
            MSTIndexerNotification.Dispose() 'clean up notify icon
        End If

    End Sub

    Private Sub frmIndexStatus_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        MSTIndexerNotification.Visible = True

        LoadPreferences()

    End Sub

    Private Sub LoadPreferences()

        Dim RegKey As Microsoft.Win32.RegistryKey
        Dim DefaultTime As Date    'default to 1 am
        Dim DefaultSetting As String

        ' Creating and closing the key first means OpenSubKey finds it on the first run; a
        ' read-only handle is then enough for GetValue.
        CurrentUser.CreateSubKey("Software\AMST\CurrentApp").Close()
        RegKey = CurrentUser.OpenSubKey("Software\AMST\CurrentApp", False)

        ' TimeSerial(1, 0, 0).TimeOfDay is one hour, so this is 1:00 today, the fallback for every
        ' picker.
        DefaultTime = Today + TimeSerial(1, 0, 0).TimeOfDay
        ' ToShortTimeString follows the current culture, so the default reads like "False, 1:00
        ' AM".
        DefaultSetting = "False, " & DefaultTime.ToShortTimeString

        Dim ThisSetting() As String                                'array for parsing settings
        ' Each day is stored as "<checked>, <time>", e.g. "False, 1:00 AM". Part 0 converts to
        ' Boolean; part 1 is trimmed of its leading space. If it is missing or unparsable, the Catch falls
        ' back to 1 am.
        ThisSetting = RegKey.GetValue("Sunday", DefaultSetting).split(",")
        ' The text before the comma converts implicitly to Boolean; this conversion sits outside
        ' the Try, so only the time part falls back on error.
        chkSunday.Checked = ThisSetting(0)
        Try
            TimeSunday.Text = ThisSetting(1).Trim
        Catch
            TimeSunday.Value = DefaultTime
        End Try

        ThisSetting = RegKey.GetValue("Monday", DefaultSetting).split(",")
        chkMonday.Checked = ThisSetting(0)
        Try
            TimeMonday.Text = ThisSetting(1).Trim
        Catch
            TimeMonday.Value = DefaultTime
        End Try

        ThisSetting = RegKey.GetValue("Tuesday", DefaultSetting).split(",")
        chkTuesday.Checked = ThisSetting(0)
        Try
            TimeTuesday.Text = ThisSetting(1).Trim
        Catch
            TimeTuesday.Value = DefaultTime
        End Try

        ThisSetting = RegKey.GetValue("Wednesday", DefaultSetting).split(",")
        chkWednesday.Checked = ThisSetting(0)
        Try
            TimeWednesday.Text = ThisSetting(1).Trim
        Catch
            TimeWednesday.Value = DefaultTime
        End Try

        ThisSetting = RegKey.GetValue("Thursday", DefaultSetting).split(",")
        chkThursday.Checked = ThisSetting(0)
        Try
            TimeThursday.Text = ThisSetting(1).Trim
        Catch
            TimeThursday.Value = DefaultTime
        End Try

        ThisSetting = RegKey.GetValue("Friday", DefaultSetting).split(",")
        chkFriday.Checked = ThisSetting(0)
        Try
            TimeFriday.Text = ThisSetting(1).Trim
        Catch
            TimeFriday.Value = DefaultTime
        End Try

        ThisSetting = RegKey.GetValue("Saturday", DefaultSetting).split(",")
        chkSaturday.Checked = ThisSetting(0)
        Try
            TimeSaturday.Text = ThisSetting(1).Trim
        Catch
            TimeSaturday.Value = DefaultTime
        End Try

        ' With no stored value, indexing starts from C:\.
        txtRootFolder.Text = RegKey.GetValue("Root Folder", "C:\")

        'thumbnail indexing preference
        IndexThumbs = RegKey.GetValue("IndexThumbnails", True)
        ' SetValue stores a Boolean as its "True"/"False" text, which converts back on assignment
        ' to IndexThumbs.
        chkIndexThumbs.Checked = IndexThumbs

        RegKey.Close()

    End Sub

    Private Sub SavePreferences()

        Dim Setting As String
        Dim RegKey As Microsoft.Win32.RegistryKey

        ' Opened writable without creating; the key exists because LoadPreferences created it at
        ' Load.
        RegKey = CurrentUser.OpenSubKey("Software\AMST\CurrentApp", True)

        ' Same "<checked>, <time>" layout LoadPreferences splits on the comma; the picker's Text
        ' is stored, so its display format is what gets reparsed.
        Setting = chkSunday.Checked.ToString & ", " & TimeSunday.Text
        RegKey.SetValue("Sunday", Setting)

        Setting = chkMonday.Checked.ToString & ", " & TimeMonday.Text
        RegKey.SetValue("Monday", Setting)

        Setting = chkTuesday.Checked.ToString & ", " & TimeTuesday.Text
        RegKey.SetValue("Tuesday", Setting)

        Setting = chkWednesday.Checked.ToString & ", " & TimeWednesday.Text
        RegKey.SetValue("Wednesday", Setting)

        Setting = chkThursday.Checked.ToString & ", " & TimeThursday.Text
        RegKey.SetValue("Thursday", Setting)

        Setting = chkFriday.Checked.ToString & ", " & TimeFriday.Text
        RegKey.SetValue("Friday", Setting)

        Setting = chkSaturday.Checked.ToString & ", " & TimeSaturday.Text
        RegKey.SetValue("Saturday", Setting)

        ' Refreshes the cached flag so the next run uses the current checkbox without reloading.
        IndexThumbs = chkIndexThumbs.Checked
        RegKey.SetValue("IndexThumbnails", IndexThumbs)

        RegKey.SetValue("Root Folder", txtRootFolder.Text)

        RegKey.Close()

    End Sub

    Private Sub bttnFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bttnFolder.Click

        Dim FolderDlg As New FolderBrowserDialog()

        FolderDlg.Description = "Select the root folder to begin indexing.  (Subfolders will also be indexed.)"
        FolderDlg.RootFolder = Environment.SpecialFolder.MyComputer
        ' Opens the dialog on the current root so the user starts from it.
        FolderDlg.SelectedPath = txtRootFolder.Text

        If FolderDlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txtRootFolder.Text = FolderDlg.SelectedPath
        End If

    End Sub

    Private Sub NotifyTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NotifyTimer.Tick

        'for each checked item in schedule then go ahead and Index
        If chkSunday.Checked Then
            If TestThisDate(DayOfWeek.Sunday, TimeSunday) Then
                StartIndexLowPriority()
            End If
        End If
        If chkMonday.Checked Then
            If TestThisDate(DayOfWeek.Monday, TimeMonday) Then
                StartIndexLowPriority()
            End If
        End If
        If chkTuesday.Checked Then
            If TestThisDate(DayOfWeek.Tuesday, TimeTuesday) Then
                StartIndexLowPriority()
            End If
        End If
        If chkWednesday.Checked Then
            If TestThisDate(DayOfWeek.Wednesday, TimeWednesday) Then
                StartIndexLowPriority()
            End If
        End If
        If chkThursday.Checked Then
            If TestThisDate(DayOfWeek.Thursday, TimeThursday) Then
                StartIndexLowPriority()
            End If
        End If
        If chkFriday.Checked Then
            If TestThisDate(DayOfWeek.Friday, TimeFriday) Then
                StartIndexLowPriority()
            End If
        End If
        If chkSaturday.Checked Then
            If TestThisDate(DayOfWeek.Saturday, TimeSaturday) Then
                StartIndexLowPriority()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Builds a date in the current Sunday-to-Saturday week with the picker's time of day and
    ''' returns True when that moment has passed and the last index came before it. Example: on
    ''' Wednesday at 10:00, Monday gives DayDiff 1 - 3 = -2, so ThisDay is Monday at the picker's
    ''' time, say 01:00, already passed; the result is True unless LastIndexed is at or after it.
    ''' Friday gives +2, a future moment, so False until then. A missed day is caught up later in
    ''' the same week only.
    ''' </summary>
    Private Function TestThisDate(ByVal TheDay As DayOfWeek, ByVal Picker As DateTimePicker) As Boolean

        ' Any run recorded at or after the scheduled moment suppresses that day until its next
        ' week.
        Dim LastIndexed As Date = MyIndexer.LastIndexed    'when was last index
        Dim DayDiff As Integer     'number of days before or after today
        Dim ThisDay As Date        'the day of the week to be evaluated

        'calculate difference in days between today and the selected day of week
        DayDiff = TheDay - Now.DayOfWeek

        'create date/time variable for selected day of week with the user-selected time
        ThisDay = New Date(DateAndTime.Year(Now), DateAndTime.Month(Now), DateAndTime.Day(Now), DateAndTime.Hour(Picker.Value), DateAndTime.Minute(Picker.Value), DateAndTime.Second(Picker.Value))

        'change this day to the day of week selected in schedule
        ThisDay = DateAdd(Day, DayDiff, ThisDay)

        'return true if today is later than the scheduled time prior or equal to today
        Return Date.Compare(ThisDay, Now) < 0 And Date.Compare(LastIndexed, ThisDay) < 0

    End Function

    Private Sub MyIndexer_IndexingFolder(ByVal CurrentFolder As String) Handles MyIndexer.IndexingFolder

        ' Called once per folder the indexer reports; SetText moves the update to the UI thread
        ' when the event arrives on the worker.
        SetText(CurrentFolder)
        Application.DoEvents()

    End Sub

    Private Sub MenuViewLog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuViewLog.Click

        If File.Exists(LogFile) Then
            ' Opens the log in Notepad through the shell; nothing happens when no log file exists
            ' yet.
            Call ShellExecute(0, "OPEN", "Notepad", LogFile, "", 1)
        End If

    End Sub

    Private Sub MenuClearLog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuClearLog.Click

        If File.Exists(LogFile) Then
            ' The existence check keeps Kill from raising an error when the log is already gone.
            Kill(LogFile)
        End If

    End Sub

    Private Sub MenuAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuAbout.Click

        'show infopane
        Dim frmInfo As New frmAbout
        ' FilePath is the same location IndexNow passes to NewIndex, so the summary describes the
        ' index the runs write.
        frmInfo.SetSummary(MyIndexer.IndexSummary(FilePath))
        frmInfo.ShowDialog()

        ' A form shown with ShowDialog is not disposed when it closes, so it is released here.
        frmInfo.Dispose()

    End Sub

    Private Sub MenuIndexNow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuIndexNow.Click

        StartIndexLowPriority()

    End Sub

    Private Sub StartIndexLowPriority()
        Dim IndexDelegate As New ThreadStart(AddressOf IndexNow)
        Dim IndexThread As Thread

        ' Checked and set on the calling thread before the worker exists, so repeated calls in one
        ' tick or click return without starting another.
        If IamIndexing = False Then
            IamIndexing = True
            IndexThread = New Thread(IndexDelegate)
            ' A background thread, so Exit during a run ends the program.
            IndexThread.IsBackground = True
            ' Below-normal priority lets the form and other programs stay responsive during a long
            ' run.
            IndexThread.Priority = ThreadPriority.BelowNormal
            IndexThread.Start()
        End If

    End Sub

    Private IndexTime As Long
    Private Sub IndexNow()

        IamIndexing = True
        ' Runs on the worker thread; ticks stop for the whole run so due days are not retested
        ' mid-index.
        NotifyTimer.Enabled = False
        SetButtonState(False)
        MyIndexer.IndexThumbnails = IndexThumbs
        ' Blocks until indexing ends; the returned count is treated as seconds by the formatting
        ' below.
        IndexTime = MyIndexer.NewIndex(txtRootFolder.Text, FilePath)
        ' Restarted on the UI thread, whose message loop delivers its Tick.
        Me.Invoke(New MethodInvoker(AddressOf NotifyTimer.Start))
        ' After re-enabling the folder button, the elapsed seconds are split into unpadded hours,
        ' then minutes and seconds padded to two digits: 3725 gives 1, 2 and 5, shown as 1:02:05.
        SetButtonState(True)
        'convert and display time
        Dim strTime As String = Strings.Format(IndexTime \ 3600, "#0:") & Strings.Format((IndexTime \ 60) Mod 60, "00:") & Strings.Format(IndexTime Mod 60, "00")
        SetText("Indexing complete.  (Elapsed time: " & strTime & ")")
        ' Cleared last, so Stop stays enabled until the completion text is shown.
        IamIndexing = False
    End Sub

    Private Sub frmIndexStatus_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated

        ' Only the first activation after startup hides the form; later Show and Activate calls
        ' keep it visible.
        If OpenFlag Then
            Me.Visible = False
        End If
        OpenFlag = False

    End Sub

    Private Sub MenuStopIndexing_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStopIndexing.Click

        ' Asks the indexer to stop; IndexNow still resets the timer, button and status once
        ' NewIndex returns.
        MyIndexer.Cancel()

    End Sub

    Private Sub NotifyMenu_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles NotifyMenu.Popup

        ' Stop is offered only while a run is in progress.
        MenuStopIndexing.Enabled = IamIndexing

    End Sub

    Delegate Sub SetButtonCallback(ByVal State As Boolean)
    ''' <summary>
    ''' Called from the worker; it re-enters itself on the form's thread through the delegate, and
    ''' Invoke waits until the button is updated.
    ''' </summary>
    Private Sub SetButtonState(ByVal State As Boolean)

        ' InvokeRequired compares the thread ID of the calling thread to the 
        ' thread ID of the creating thread. If these threads are different, 
        ' it returns true.
        If bttnFolder.InvokeRequired Then
            Dim d As New SetButtonCallback(AddressOf SetButtonState)
            Me.Invoke(d, New Object() {State})
        Else
            bttnFolder.Enabled = State
        End If

    End Sub

    Delegate Sub SetTextCallback(ByVal text As String)
    ''' <summary>
    ''' Same pattern as SetButtonState, so folder names and the completion text reach the status bar
    ''' from either thread.
    ''' </summary>
    Private Sub SetText(ByVal text As String)
        ' InvokeRequired compares the thread ID of the calling thread to the 
        ' thread ID of the creating thread. If these threads are different, 
        ' it returns true.
        If StatusBar1.InvokeRequired Then
            Dim d As New SetTextCallback(AddressOf SetText)
            Me.Invoke(d, New Object() {text})
        Else
            StatusBar1.Panels(0).Text = text
        End If

    End Sub
End Class
