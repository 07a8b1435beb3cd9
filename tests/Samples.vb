<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' Sample trace trees, and waits that keep the form's messages flowing.
Friend Module Samples

    Friend ReadOnly LogFile As String = Application.StartupPath & "\Index.log"

    ' a.spa with three points at the root, Sub\b.vna without points, Antennas\ant.txt, and
    ' Other\x.txt, which no type takes.
    Function MakeTree() As String
        ' A GUID in the name gives each test its own tree and, through FilePath, its own database,
        ' so rows never mix between tests.
        Dim Root As String = IO.Path.Combine(IO.Path.GetTempPath(), "mst-" & Guid.NewGuid().ToString("N"))
        WriteTrace(Root, "a.spa", "Name=Sweep" & vbCrLf & "P1=-40" & vbCrLf & "P2=-38" & vbCrLf & "P3=-45" & vbCrLf)
        WriteTrace(Root & "/Sub", "b.vna", "no points" & vbCrLf)
        WriteTrace(Root & "/Antennas", "ant.txt", "P1=3" & vbCrLf)
        WriteTrace(Root & "/Other", "x.txt", "P1=3" & vbCrLf)
        ' Tests rely on this side effect; the database sits beside the tree, not inside it, so it
        ' is never indexed.
        FilePath = Root & ".db"
        Return Root
    End Function

    Sub WriteTrace(ByVal Folder As String, ByVal Name As String, ByVal Text As String)
        IO.Directory.CreateDirectory(Folder)
        IO.File.WriteAllText(IO.Path.Combine(Folder, Name), Text)
    End Sub

    Function OpenForm() As frmIndexStatus
        Dim Form As New frmIndexStatus
        Form.Show()
        Return Form
    End Function

    ''' <summary>
    ''' Pumps window messages while polling, because timers and form updates need this thread's
    ''' message loop. Returns the condition's final value, so a timeout gives False, and Function()
    ''' False makes it a pumping sleep.
    ''' </summary>
    Function WaitFor(ByVal Condition As Func(Of Boolean), Optional ByVal Seconds As Integer = 20) As Boolean
        Dim Deadline As Date = Now.AddSeconds(Seconds)
        Do Until Condition() OrElse Now > Deadline
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
        Return Condition()
    End Function

    Function Status(ByVal Form As frmIndexStatus) As String
        Return Form.StatusBar1.Panels(0).Text
    End Function

    ' FileName, FilePath, FileType, FileSize, FileDate, Thumbnail of each row, by name.
    Function Rows(ByVal DbPath As String) As List(Of Object())
        Dim Connection As New OleDb.OleDbConnection
        Dim Reader As OleDb.OleDbDataReader
        Rows = New List(Of Object())
        Connection.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & DbPath
        Connection.Open()
        ' Sorted by name so tests can pick rows by position.
        Reader = New OleDb.OleDbCommand("SELECT FileName, FilePath, FileType, FileSize, FileDate, Thumbnail FROM Traces ORDER BY FileName", Connection).ExecuteReader()
        Do While Reader.Read()
            Rows.Add(New Object() {Reader(0), Reader(1), Reader(2), Reader(3), Reader(4), Reader(5)})
        Loop
        Reader.Close()
        Connection.Close()
    End Function

End Module
