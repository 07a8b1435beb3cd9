''' <summary>
''' Checks indexing end to end against MakeTree's sample tree of four files, three of which get a
''' type. Runs go either through the status form's Index Now command, awaited by polling the status
''' bar, or straight through an Indexer, whose NewIndex returns only when its walk is done. Rows
''' reads the table back sorted by name, so row 0 is a.spa, row 1 ant.txt and row 2 b.vna. The tests
''' share the log file and FileCounters, so they rely on running one at a time.
''' </summary>
Public Class IndexerTests

    <Fact>
    Sub IndexNowCatalogsEachTraceFileWithItsTypeSizeDateAndThumbnail()
        Dim Root As String = MakeTree()
        Dim Form As frmIndexStatus = OpenForm()
        Form.txtRootFolder.Text = Root
        Form.chkIndexThumbs.Checked = True
        Form.Close()    ' hides to the tray and saves the settings the run takes
        Form.MenuIndexNow.PerformClick()
        ' The status text is the only sign that the run has finished; it also serves as the
        ' failure message if the wait times out.
        Assert.True(WaitFor(Function() Status(Form).StartsWith("Indexing complete.")), Status(Form))
        Form.Dispose()

        Dim Table As List(Of Object()) = Rows(FilePath)
        Assert.Equal({"a.spa", "ant.txt", "b.vna"}, Table.ConvertAll(Function(Row) CStr(Row(0))))
        Assert.Equal({"SPA", "Antennas", "VNA"}, Table.ConvertAll(Function(Row) CStr(Row(2))))
        Dim Spa As New IO.FileInfo(Root & "/a.spa")
        ' FilePath holds the file's folder, with slashes turned into backslashes by IndexFile.
        Assert.Equal(Replace(Root, "/", "\"), Table(0)(1))
        Assert.Equal(Spa.Length, CLng(Table(0)(3)))
        ' Allows the stored date to differ from the file's write time by up to one second either
        ' way.
        Assert.InRange((CDate(Table(0)(4)) - Spa.LastWriteTime).TotalSeconds, -1, 1)
        Dim Thumb As Image = Image.FromStream(New IO.MemoryStream(CType(Table(0)(5), Byte())))
        Assert.Equal(New Size(64, 24), Thumb.Size)
        Assert.Equal(DBNull.Value, Table(2)(5))    ' b.vna has no points
    End Sub

    <Fact>
    Sub ANewIndexVisitsRootThenEachSubfolderAndReplacesTheOldRows()
        Dim Root As String = MakeTree()
        Dim MyIndexer As New TraceIndexer.Indexer
        Dim Folders As New List(Of String)
        MyIndexer.IndexThumbnails = True
        MyIndexer.NewIndex(Root, FilePath)
        ' The handler is added only after the first run, so Folders records the second run alone:
        ' the root plus Sub, Antennas and Other.
        AddHandler MyIndexer.IndexingFolder, Sub(Folder) Folders.Add(Folder)
        MyIndexer.IndexThumbnails = False
        MyIndexer.NewIndex(Root, FilePath)

        Assert.Equal(Root, Folders(0))
        Assert.Equal(4, Folders.Count)
        Dim Table As List(Of Object()) = Rows(FilePath)
        Assert.Equal(3, Table.Count)
        ' The second run, with thumbnails off, replaced every row of the first.
        Assert.All(Table, Sub(Row) Assert.Equal(DBNull.Value, Row(5)))
        ' FileCounters was reset by the second run, so each typed file counts once, not twice.
        Assert.Equal({1, 1, 1}, {FileCounters(0), FileCounters(1), FileCounters(16)})    ' SPA, VNA, Antennas
    End Sub

    <Fact>
    Sub CancelStopsTheRunAndKeepsWhatWasIndexed()
        Dim Root As String = MakeTree()
        Dim MyIndexer As New TraceIndexer.Indexer
        Dim Folders As Integer
        AddHandler MyIndexer.IndexingFolder, Sub(Folder)
                                                 Folders += 1
                                                 ' Cancelling at the second folder event stops before
                                                 ' that folder's first file, leaving only a.spa from
                                                 ' the root.
                                                 If Folders = 2 Then MyIndexer.Cancel()
                                             End Sub
        MyIndexer.NewIndex(Root, FilePath)

        Assert.Equal(2, Folders)
        Assert.Equal("a.spa", Rows(FilePath).Single()(0))
        Assert.Contains("Indexing cancelled", IO.File.ReadAllLines(LogFile).Last())
    End Sub

    <Fact>
    Sub AMissingRootFolderIsLoggedAndNothingIsThrown()
        Dim Root As String = MakeTree() & "-missing"
        Dim MyIndexer As New TraceIndexer.Indexer
        MyIndexer.NewIndex(Root, FilePath)

        Dim Log() As String = IO.File.ReadAllLines(LogFile)
        ' No count lines come between this line and the closing one, because nothing was indexed.
        Assert.Contains("Root folder not found: " & Root, Log(Log.Length - 2))
        Assert.Contains("Indexing completed", Log.Last())
        Assert.Empty(Rows(FilePath))
    End Sub

    <Fact>
    Sub AboutListsEachTypeWithItsFilesAndSizeAndATotal()
        Dim Root As String = MakeTree()
        Dim Form As frmIndexStatus = OpenForm()
        Dim Summary As String = Nothing
        Dim Timer As New Timer With {.Interval = 100, .Enabled = True}
        AddHandler Timer.Tick, Sub()
                                   Dim About As frmAbout = Application.OpenForms.OfType(Of frmAbout)().FirstOrDefault()
                                   If About IsNot Nothing Then
                                       Summary = About.txtAbout.Text
                                       About.bttnOk.PerformClick()
                                   End If
                               End Sub
        Call New TraceIndexer.Indexer().NewIndex(Root, FilePath)
        ' The timer's Tick handler copies the About text and closes the window while this click is
        ' still running, which lets it return with Summary filled.
        Form.MenuAbout.PerformClick()
        Timer.Dispose()
        Form.Dispose()

        Dim Sizes As Long = New IO.FileInfo(Root & "/a.spa").Length + New IO.FileInfo(Root & "/Sub/b.vna").Length + New IO.FileInfo(Root & "/Antennas/ant.txt").Length
        Assert.Contains(vbTab & "SPA" & vbTab & "1" & vbTab & New IO.FileInfo(Root & "/a.spa").Length & vbCrLf, Summary)
        Assert.EndsWith(vbTab & "Total" & vbTab & "3" & vbTab & Sizes, Summary)
        ' With no database file, the summary is a single line.
        Assert.Equal(1, Split(New TraceIndexer.Indexer().IndexSummary(Root & "-none.db"), vbCrLf).Length)
    End Sub

End Class
