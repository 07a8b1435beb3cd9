''' <summary>
''' Checks the tray menu: viewing the log launches an editor found on PATH with the log's path,
''' clearing it deletes the file, closing the window hides it with the tray icon shown, and Main
''' returns after Exit. FakeNotepad replaces the editor with a shell script, so these tests need a
''' Unix shell with chmod, cp and tr.
''' </summary>
Public Class TrayMenuTests

    ' Puts on PATH a Notepad that copies the file it is given to the path returned.
    Private Function FakeNotepad() As String
        Dim Folder As String = IO.Path.Combine(IO.Path.GetTempPath(), "notepad-" & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(Folder)
        ' The script turns the backslashes in its argument into slashes and copies that file next
        ' to itself; $0 is the script's own path, so the copy lands at the returned name.
        IO.File.WriteAllText(Folder & "/Notepad", "#!/bin/sh" & vbLf & "cp ""$(printf '%s' ""$1"" | tr '\\' /)"" ""$0.shown""" & vbLf)
        Diagnostics.Process.Start("chmod", "+x " & Folder & "/Notepad").WaitForExit()
        ' Prepended, so this script is found before any other program of the same name.
        Environment.SetEnvironmentVariable("PATH", Folder & ":" & Environment.GetEnvironmentVariable("PATH"))
        Return Folder & "/Notepad.shown"
    End Function

    <Fact>
    Sub ViewIndexingLogOpensTheLogInNotepad()
        Dim Shown As String = FakeNotepad()
        IO.File.WriteAllText(LogFile, "a line of the log" & Environment.NewLine)
        Dim Form As frmIndexStatus = OpenForm()
        Form.MenuViewLog.PerformClick()
        Form.Dispose()

        ' The launch runs apart from the test, so the copy is polled for up to five seconds, and
        ' empty text counts as not yet written.
        Assert.True(WaitFor(Function() IO.File.Exists(Shown) AndAlso IO.File.ReadAllText(Shown) <> "", 5))
        Assert.Equal(IO.File.ReadAllText(LogFile), IO.File.ReadAllText(Shown))
    End Sub

    <Fact>
    Sub ClearIndexingLogDeletesTheLogAndViewThenDoesNothing()
        Dim Shown As String = FakeNotepad()
        IO.File.WriteAllText(LogFile, "a line of the log" & Environment.NewLine)
        Dim Form As frmIndexStatus = OpenForm()
        Form.MenuClearLog.PerformClick()
        Assert.False(IO.File.Exists(LogFile))
        Form.MenuViewLog.PerformClick()
        Form.Dispose()

        ' Gives a stray launch a second to show up before asserting that none did.
        WaitFor(Function() False, 1)
        Assert.False(IO.File.Exists(Shown))
    End Sub

    <Fact>
    Sub ClosingTheWindowHidesItToTheTray()
        Dim Form As frmIndexStatus = OpenForm()
        Form.Close()
        Assert.False(Form.Visible)
        ' Close is expected to be turned into a hide, so the form survives and is disposed here.
        Assert.False(Form.IsDisposed)
        Assert.True(Form.MSTIndexerNotification.Visible)
        Form.Dispose()
    End Sub

    <Fact>
    Sub StartShowsTheTrayIconAndExitSavesAndEndsTheProgram()
        Dim Root As String = MakeTree()
        Dim IconShown As Boolean
        ' Main blocks in its own message loop, so this timer does the checks and clicks Exit from
        ' inside it, disabling itself first so it acts only once.
        Dim Timer As New Timer With {.Interval = 200, .Enabled = True}
        AddHandler Timer.Tick, Sub()
                                   Dim Form As frmIndexStatus = Application.OpenForms.OfType(Of frmIndexStatus)().LastOrDefault()
                                   If Form Is Nothing Then Exit Sub
                                   Timer.Enabled = False
                                   IconShown = Form.MSTIndexerNotification.Visible
                                   Form.txtRootFolder.Text = Root
                                   Form.MenuExit.PerformClick()
                               End Sub
        ModCatalog.Main(New String() {})    ' returns once Exit has ended the message loop
        Timer.Dispose()

        Assert.True(IconShown)
        ' Exit is expected to store the root folder under this key.
        Assert.Equal(Root, Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\AMST\CurrentApp").GetValue("Root Folder"))
    End Sub

End Class
