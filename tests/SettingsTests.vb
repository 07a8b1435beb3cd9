''' <summary>
''' Checks that the status form's schedule, root folder and thumbnail choice are stored under a
''' registry key and read back by a new form. Also checks that the form's timer starts a run only on
''' a checked day whose time has passed. Schedule builds a form with only today's entry set and a
''' 100 ms timer, so these tests need not wait long.
''' </summary>
Public Class SettingsTests

    <Fact>
    Sub SettingsSurviveARestart()
        Dim Root As String = MakeTree()
        Dim Form As frmIndexStatus = OpenForm()
        Form.chkMonday.Checked = True
        Form.TimeMonday.Value = Today + New TimeSpan(13, 30, 0)
        Form.chkTuesday.Checked = False
        Form.chkFriday.Checked = True
        Form.TimeFriday.Value = Today + New TimeSpan(7, 15, 0)
        Form.txtRootFolder.Text = Root
        Form.chkIndexThumbs.Checked = False
        Form.Close()
        Form.MenuExit.PerformClick()

        ' A fresh form after Exit can only get these values from what was stored.
        Form = OpenForm()
        Assert.Equal({True, False, True}, {Form.chkMonday.Checked, Form.chkTuesday.Checked, Form.chkFriday.Checked})
        Assert.Equal(New TimeSpan(13, 30, 0), Form.TimeMonday.Value.TimeOfDay)
        Assert.Equal(New TimeSpan(7, 15, 0), Form.TimeFriday.Value.TimeOfDay)
        Assert.Equal(Root, Form.txtRootFolder.Text)
        Assert.False(Form.chkIndexThumbs.Checked)
        Form.Dispose()
    End Sub

    <Fact>
    Sub AStoredTimeThatCannotBeParsedFallsBackToOneAm()
        Dim RegKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\AMST\CurrentApp")
        ' "soon" cannot be parsed as a time, so the form is expected to keep the flag and use
        ' 01:00 today.
        RegKey.SetValue("Sunday", "True, soon")
        RegKey.Close()

        Dim Form As frmIndexStatus = OpenForm()
        Assert.True(Form.chkSunday.Checked)
        Assert.Equal(Today.AddHours(1), Form.TimeSunday.Value)
        Form.Dispose()
    End Sub

    ' A form whose schedule checks only today, at Time, and whose timer ticks every 100 ms.
    Private Function Schedule(ByVal Root As String, ByVal Checked As Boolean, ByVal Time As Date) As frmIndexStatus
        Dim Form As frmIndexStatus = OpenForm()
        Dim Days() As CheckBox = {Form.chkSunday, Form.chkMonday, Form.chkTuesday, Form.chkWednesday, Form.chkThursday, Form.chkFriday, Form.chkSaturday}
        Dim Times() As DateTimePicker = {Form.TimeSunday, Form.TimeMonday, Form.TimeTuesday, Form.TimeWednesday, Form.TimeThursday, Form.TimeFriday, Form.TimeSaturday}
        For Each Day As CheckBox In Days
            Day.Checked = False
        Next
        ' DayOfWeek as an integer, with Sunday 0, indexes both arrays, which is why they start
        ' with Sunday.
        Days(Now.DayOfWeek).Checked = Checked
        Times(Now.DayOfWeek).Value = Time
        Form.txtRootFolder.Text = Root
        Form.NotifyTimer.Interval = 100
        Return Form
    End Function

    <Fact>
    Sub ACheckedDayWhoseTimeHasPassedStartsOneRun()
        Dim Root As String = MakeTree()
        ' One second past midnight has already passed, so the first tick should start a run.
        Dim Form As frmIndexStatus = Schedule(Root, True, Today.AddSeconds(1))
        Assert.True(WaitFor(Function() Status(Form).StartsWith("Indexing complete.")), Status(Form))
        Dim Ticks As Integer
        AddHandler Form.NotifyTimer.Tick, Sub() Ticks += 1
        ' A second of pumping after the run lets ticks be counted, showing that the timer keeps
        ' going.
        WaitFor(Function() False, 1)
        Form.Dispose()

        Assert.True(Ticks > 0, "the schedule stopped after the run")
        ' The log collects lines from all tests, but the GUID root picks out this test's lines;
        ' one start means a passed time fires once, not on every tick.
        Assert.Equal(1, IO.File.ReadAllLines(LogFile).Count(Function(Line) Line.EndsWith("Indexing started: " & Root)))
        Assert.Equal(3, Rows(FilePath).Count)
    End Sub

    <Fact>
    Sub AnUncheckedDayOrATimeStillToComeStartsNoRun()
        Dim Root As String = MakeTree()
        Dim Unchecked As frmIndexStatus = Schedule(Root, False, Today.AddSeconds(1))
        ' 23:59:59 today has not yet arrived when the test runs.
        Dim ToCome As frmIndexStatus = Schedule(Root, True, Today.AddDays(1).AddSeconds(-1))
        WaitFor(Function() False, 1)

        Assert.Equal({"", ""}, {Status(Unchecked), Status(ToCome)})
        ' MakeTree only sets FilePath, and only a run creates the file.
        Assert.False(IO.File.Exists(FilePath))
        Unchecked.Dispose()
        ToCome.Dispose()
    End Sub

End Class
