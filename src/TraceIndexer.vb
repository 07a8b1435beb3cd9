Namespace TraceIndexer

    ''' <summary>
    ''' Indexes the trace files under a root folder into the catalog database, and sums it up.
    ''' </summary>
    Public Class Indexer

        ''' <summary>
        ''' Raised before the folder's listing is read, so the first event always carries the root
        ''' and a folder that is later skipped is still reported; a handler may call Cancel from
        ''' here.
        ''' </summary>
        Public Event IndexingFolder(ByVal CurrentFolder As String)

        ' When the last run started; the empty date before the first run.
        Public LastIndexed As Date
        ''' <summary>
        ''' When False, Thumbnail returns DBNull for every file and reads nothing itself.
        ''' </summary>
        Public IndexThumbnails As Boolean
        ''' <summary>
        ''' Set by Cancel and cleared by NewIndex; IndexFolder checks it before each file and each
        ''' subfolder, so a row being inserted is finished before the run stops.
        ''' </summary>
        Dim CancelFlag As Boolean
        ''' <summary>
        ''' Each run appends to this one file, and WriteLog ignores any failure to write it.
        ''' </summary>
        Dim LogFile As String = Application.StartupPath & "\Index.log"

        ''' <summary>
        ''' Rebuilds the Traces table and returns the run's length in seconds. The order matters:
        ''' counters reset, connection opened, table ensured and emptied, tree walked, connection
        ''' closed, then per-type counts logged. A cancelled run keeps only the rows inserted before
        ''' it stopped.
        ''' </summary>
        Public Function NewIndex(ByVal RootFolder As String, ByVal DbPath As String) As Long
            Dim i As Integer

            LastIndexed = Now
            CancelFlag = False
            ' ReDim without Preserve gives one zeroed slot per FileTypes row, so the counts logged
            ' below and read by the tests cover this run alone.
            ReDim FileCounters(FileTypes.GetUpperBound(0))
            WriteLog(LastIndexed & "  Indexing started: " & RootFolder)

            ' Runs on a worker thread, so every failure is logged here and nothing is thrown.
            Try
                MyOleDBConnection.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & DbPath
                MyOleDBConnection.Open()
                ' A failing count query is taken to mean the table is absent and it is created; if
                ' the probe failed for another reason, the CREATE's own error reaches the outer
                ' Catch.
                Try
                    Execute("SELECT COUNT(*) FROM Traces")
                Catch
                    Execute("CREATE TABLE Traces (FileName VARCHAR(255), FilePath VARCHAR(255), FileType VARCHAR(50), FileSize INTEGER, FileDate DATETIME, Thumbnail IMAGE)")
                End Try
                ' Emptying before the walk is what makes a new index replace the old rows.
                Execute("DELETE FROM Traces")

                ' A missing root is logged, not thrown, and the run still ends as "completed" with
                ' an empty table.
                If IO.Directory.Exists(RootFolder) Then
                    IndexFolder(RootFolder)
                Else
                    WriteLog("  Root folder not found: " & RootFolder)
                End If
            Catch ex As Exception
                ' After logging, control falls through to the count lines and the closing line, so
                ' the log ends the same way even after a database error.
                WriteLog("  " & ex.Message)
            Finally
                ' IndexFile inserts through this shared connection, so it stays open for the whole
                ' walk and is closed here on every path.
                MyOleDBConnection.Close()
            End Try

            For i = 0 To FileTypes.GetUpperBound(0)
                ' Types with no indexed file get no line.
                If FileCounters(i) > 0 Then WriteLog("  " & FileTypes(i, 0) & ": " & FileCounters(i))
            Next
            ' Elapsed time since the start; e.g. a run from 10:00:00 to 10:00:07 returns 7, the
            ' figure also written in the closing line.
            NewIndex = DateDiff(DateInterval.Second, LastIndexed, Now)
            WriteLog(Now & "  Indexing " & IIf(CancelFlag, "cancelled", "completed") & " after " & NewIndex & " s")
        End Function

        ''' <summary>
        ''' Only raises the flag; the walk stops at its next check, and NewIndex still closes the
        ''' connection and writes its closing lines.
        ''' </summary>
        Public Sub Cancel()
            CancelFlag = True
        End Sub

        ''' <summary>
        ''' Builds one tab-separated line per file type with its file count and summed size, ordered
        ''' by type, then a Total line with no trailing line break. E.g. SPA with 1 file of 120
        ''' bytes and VNA with 1 of 80 give two type lines, then Total 2 200. Any error replaces the
        ''' whole text with the exception message.
        ''' </summary>
        Public Function IndexSummary(ByVal DbPath As String) As String
            Dim Connection As New OleDb.OleDbConnection
            Dim Reader As OleDb.OleDbDataReader
            Dim Files, Size As Long

            If Not IO.File.Exists(DbPath) Then Return "No database yet: " & DbPath

            ' On an empty table the result is just the Total line with 0 and 0.
            IndexSummary = ""
            Try
                Connection.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & DbPath
                Connection.Open()
                Reader = New OleDb.OleDbCommand("SELECT FileType, COUNT(*), SUM(FileSize) FROM Traces GROUP BY FileType ORDER BY FileType", Connection).ExecuteReader()
                Do While Reader.Read()
                    IndexSummary &= vbTab & Reader(0) & vbTab & Reader(1) & vbTab & Reader(2) & vbCrLf
                    Files += Reader(1)
                    Size += Reader(2)
                Loop
                Reader.Close()
                IndexSummary &= vbTab & "Total" & vbTab & Files & vbTab & Size
            Catch ex As Exception
                IndexSummary = ex.Message
            Finally
                Connection.Close()
            End Try
        End Function

        ''' <summary>
        ''' Depth-first walk: a folder's own files are indexed before any of its subfolders is
        ''' entered. A folder that cannot be listed is logged and skipped whole, while a failing
        ''' file is logged and the rest go on.
        ''' </summary>
        Private Sub IndexFolder(ByVal Folder As String)
            Dim Files(), SubFolders() As String

            RaiseEvent IndexingFolder(Folder)
            Try
                ' Both listings are read before any file is indexed, so a failure in either skips
                ' the entire folder.
                Files = IO.Directory.GetFiles(Folder)
                SubFolders = IO.Directory.GetDirectories(Folder)
            Catch ex As Exception
                WriteLog("  Skipped " & Folder & ": " & ex.Message)
                Exit Sub
            End Try

            For Each TraceFile As String In Files
                ' Checked before each file, so a Cancel made in this folder's IndexingFolder
                ' handler stops before its first file.
                If CancelFlag Then Exit Sub
                Try
                    IndexFile(TraceFile)
                Catch ex As Exception
                    WriteLog("  Skipped " & TraceFile & ": " & ex.Message)
                End Try
            Next
            For Each SubFolder As String In SubFolders
                ' Returning here unwinds every level, because each parent loop checks the flag
                ' again before its next subfolder.
                If CancelFlag Then Exit Sub
                IndexFolder(SubFolder)
            Next
        End Sub

        ''' <summary>
        ''' Writes one row for a file whose name matches a type; errors from reading, converting or
        ''' inserting propagate to IndexFolder's Catch.
        ''' </summary>
        Private Sub IndexFile(ByVal TraceFile As String)
            Dim TypeIndex As Integer
            Dim TimeStamp As String = ""
            Dim Command As OleDb.OleDbCommand

            ' The module's path helpers split at "\", which a path off Windows may lack.
            TraceFile = Replace(TraceFile, "/", "\")
            TypeIndex = FindType(TraceFile)
            ' A file of no type gets neither a row nor a log line.
            If TypeIndex < 0 Then Exit Sub
            ' OLE DB binds "?" placeholders by position, so the AddWithValue calls must stay in
            ' this statement's column order.
            Command = New OleDb.OleDbCommand("INSERT INTO Traces (FileName, FilePath, FileType, FileSize, FileDate, Thumbnail) VALUES (?, ?, ?, ?, ?, ?)", MyOleDBConnection)
            Command.Parameters.AddWithValue("FileName", NoPath(TraceFile))
            Command.Parameters.AddWithValue("FilePath", Path(TraceFile))
            Command.Parameters.AddWithValue("FileType", FileTypes(TypeIndex, 0))
            ' TimeStamp starts empty and must come back holding a date text; otherwise CDate below
            ' throws and the file is logged as skipped.
            Command.Parameters.AddWithValue("FileSize", FileDescription(TraceFile, TimeStamp))
            Command.Parameters.AddWithValue("FileDate", CDate(TimeStamp))
            Command.Parameters.AddWithValue("Thumbnail", Thumbnail(TraceFile))
            Command.ExecuteNonQuery()
            ' Counted only after the insert returns, so a failed insert leaves the count
            ' unchanged.
            FileCounters(TypeIndex) += 1
        End Sub

        ' The row of FileTypes whose pattern the name matches. Where several rows share the
        ' pattern (*.txt), only the one named like the file's folder counts.
        Private Function FindType(ByVal TraceFile As String) As Integer
            Dim Folder As String = NoPath(Path(TraceFile))
            Dim Matches, i As Integer

            FindType = -1
            For i = 0 To FileTypes.GetUpperBound(0)
                ' Lowercasing both sides makes the match case-insensitive, so README.TXT still
                ' matches *.txt.
                If LCase(NoPath(TraceFile)) Like LCase(FileTypes(i, 1)) Then
                    Matches += 1
                    ' The first matching row is kept unless a later matching row is named like the
                    ' folder.
                    If FindType < 0 Or StrComp(FileTypes(i, 0), Folder, CompareMethod.Text) = 0 Then FindType = i
                End If
            Next
            ' E.g. ant.txt under Antennas resolves to the Antennas row; x.txt under Other matches
            ' the same rows, none named Other, so it gets -1. With one matching row, the folder
            ' name is not checked.
            If Matches > 1 AndAlso StrComp(FileTypes(FindType, 0), Folder, CompareMethod.Text) <> 0 Then FindType = -1
        End Function

        ' A 64 x 24 PNG that plots the trace's points P1, P2, ... up to the first missing one.
        Private Function Thumbnail(ByVal TraceFile As String) As Object
            Dim TraceData As String
            Dim Value As String
            Dim Points As New List(Of Double)
            Dim Low, High As Double
            Dim i As Integer

            ' DBNull stores SQL NULL in the Thumbnail column.
            If Not IndexThumbnails Then Return DBNull.Value
            TraceData = IO.File.ReadAllText(TraceFile)
            Value = ExtractParameter(TraceData, "P1")
            ' Stops at the first Pn that is missing or not numeric; P1, P2 and P4 plot only two
            ' points.
            Do While IsNumeric(Value)
                Points.Add(CDbl(Value))
                Value = ExtractParameter(TraceData, "P" & (Points.Count + 1))
            Loop
            If Points.Count = 0 Then Return DBNull.Value
            ' A single point is drawn as a flat line.
            If Points.Count = 1 Then Points.Add(Points(0))

            Low = Points(0)
            High = Points(0)
            For Each Point As Double In Points
                Low = Math.Min(Low, Point)
                High = Math.Max(High, Point)
            Next
            Dim Line(Points.Count - 1) As PointF
            For i = 0 To Points.Count - 1
                ' x spreads the points from 0 to 63 and y is flipped so High is at the top. E.g.
                ' -40, -38, -45 give Low -45 and High -38, so (0, 6.57), (31.5, 0), (63, 23). With
                ' equal values the Epsilon divisor puts every point at y 23; doubling a lone point
                ' keeps Count - 1 above zero.
                Line(i) = New PointF(i * 63 / (Points.Count - 1), 23 - (Points(i) - Low) * 23 / Math.Max(High - Low, Double.Epsilon))
            Next

            Dim Plot As New Bitmap(64, 24)
            Dim Graph As Graphics = Graphics.FromImage(Plot)
            Dim Png As New IO.MemoryStream
            Graph.Clear(Color.White)
            Graph.DrawLines(Pens.Black, Line)
            Graph.Dispose()
            Plot.Save(Png, Imaging.ImageFormat.Png)
            Plot.Dispose()
            ' The PNG bytes go into the Thumbnail column as they are.
            Return Png.ToArray()
        End Function

        ''' <summary>
        ''' Needs MyOleDBConnection already open; errors propagate to NewIndex.
        ''' </summary>
        Private Sub Execute(ByVal Sql As String)
            Dim Command As New OleDb.OleDbCommand(Sql, MyOleDBConnection)
            Command.ExecuteNonQuery()
        End Sub

        ''' <summary>
        ''' Appends one line, creating the file if it is absent; a write failure is swallowed so
        ''' logging never stops a run.
        ''' </summary>
        Private Sub WriteLog(ByVal Text As String)
            Try
                IO.File.AppendAllText(LogFile, Text & Environment.NewLine)
            Catch
            End Try
        End Sub

    End Class

End Namespace
