''' <summary>
''' Shared startup code and helpers for the catalog program. Main lets one copy run per executable
''' path: it takes a named mutex and runs frmIndexStatus only if it gets it. The other routines are
''' free-standing utilities. They split file names, read values from "name=value" lines, report a
''' file's size and write time, and set tab stops in a text box through a Win32 message.
''' </summary>
Public Module ModCatalog

    Declare Function ShellExecute Lib "shell32.dll" Alias "ShellExecuteA" (ByVal hwnd As Integer, ByVal lpOperation As String, ByVal lpFile As String, ByVal lpParameters As String, ByVal lpDirectory As String, ByVal nShowCmd As Integer) As Integer
    Declare Function SetTabStops Lib "user32" Alias "SendMessageA" (ByVal handle As IntPtr, ByVal wMsg As Integer, ByVal wParam As Integer, ByRef lParam As Integer) As Integer

    Public Const EM_SETTABSTOPS As Integer = &HCB

    ''' <summary>
    ''' The catalog database is looked for beside the executable, not in the working directory.
    ''' </summary>
    Public FilePath As String = System.AppDomain.CurrentDomain.BaseDirectory & "MSTCatalog.mdb"

    Public MyOleDBConnection As New OleDb.OleDbConnection

    ''' <summary>
    ''' Each row pairs a label with a wildcard pattern. Labels and patterns repeat, such as
    ''' "SigStds" twice and "*.txt" five times, so neither column is a unique key.
    ''' </summary>
    Public FileTypes(,) As String = {{"SPA", "*.spa"}, _
                                    {"VNA", "*.vna"}, _
                                    {"WCDMA", "*.wcd"}, _
                                    {"GSM/Edge", "*.edg"}, _
                                    {"IA", "*.ia"}, _
                                    {"CS", "*.cs"}, _
                                    {"PM", "*.pm"}, _
                                    {"T1", "*.t1"}, _
                                    {"E1", "*.e1"}, _
                                    {"CDMA", "*.cdma"}, _
                                    {"EvDO", "*.evdo"}, _
                                    {"HiPM", "*.hipm"}, _
                                    {"Fixed WiMAX", "*.wmxd"}, _
                                    {"O-Scope", "*.scope"}, _
                                    {"CW Signal Gen.", "*.cwsg"}, _
                                    {"TestModels", "*.txt"}, _
                                    {"Antennas", "*.txt"}, _
                                    {"Cables", "*.txt"}, _
                                    {"SigStds", "*.txt"}, _
                                    {"SigStds", "*.sig"}, _
                                    {"Languages", "*.znc"}, _
                                    {"Setups", "*.stp"}, _
                                    {"Sequencing", "*.pfs"}, _
                                    {"EyeMask", "*.txt"}}

    Public FileCounters() As Integer
    Private m_Mutex As Threading.Mutex
    Public m_UniqueIdentifier As String
    ''' <summary>
    ''' This is a fixed en-US format, unlike CultureDot below, which follows the user's culture.
    ''' </summary>
    Public nfi As System.Globalization.NumberFormatInfo = New System.Globalization.CultureInfo("en-US", False).NumberFormat

    <STAThread()> _
    Public Function Main(ByVal CmdArgs() As String) As Integer
        ' Backslashes are swapped out because a backslash in a kernel object name is read as a
        ' namespace separator.
        m_UniqueIdentifier = Application.ExecutablePath.Replace("\", "_")
        m_Mutex = New System.Threading.Mutex(False, m_UniqueIdentifier)

        ' The wait is only 1 ms. If another instance holds the mutex, Main returns 0 without
        ' showing a form.
        If m_Mutex.WaitOne(1, True) Then
            Application.Run(New frmIndexStatus)
        End If

    End Function

    Public Function BaseFilename(ByVal Filename As String) As String
        BaseFilename = NoPath(Filename)
        If InStr(BaseFilename, ".") > 0 Then
            ' This cuts at the first dot, so "a.b.txt" gives "a".
            BaseFilename = Left(BaseFilename, InStr(BaseFilename, ".") - 1)
        End If
    End Function

    Public Function NoPath(ByVal Filename As String) As String
        Filename = Replace(Filename, "/", "\")
        ' With no separator, InStrRev gives 0 and the whole string comes back.
        NoPath = Mid(Filename, InStrRev(Filename, "\") + 1)
    End Function

    Public Function Path(ByVal Filename As String) As String
        If Filename Is Nothing Then Return Filename
        Try
            If GetAttr(Filename) And FileAttribute.Directory Then
                Return Filename
            End If
            ' A missing file, or a name without a backslash, raises an error here and the result
            ' is "".
            Path = Left(Filename, InStrRev(Filename, "\") - 1)
        Catch
            Path = ""
        End Try
    End Function

    Public Function ExtractParameter(ByVal TraceData As String, ByVal sPName As String, Optional ByVal Resolution As Integer = -1, Optional ByVal Multiplier As Double = 1, Optional ByVal Units As String = "") As String
        If IsNothing(TraceData) Then Return ""
        If TraceData.Length = 0 Then Return ""

        ' Extract a parameter value from a "=" delimited string

        Dim PLoc, PEnd As Long
        Dim ParData As Double
        Dim PData As String
        Dim Result As String = ""

        TraceData = TraceData.Replace(" =", "=") + vbCr
        Try
            ' The name is matched case-insensitively. A trailing vbCr is appended so the last line
            ' also ends in one.
            PLoc = InStr(1, TraceData, sPName & "=", vbTextCompare)

            Do While PLoc > 1
                ' A match is kept only at the start of the text or after a control character such
                ' as vbCr. For example, "XFREQ=" does not match "FREQ".
                If Mid(TraceData, PLoc - 1, 1) < " " Then Exit Do
                PLoc = InStr(PLoc + 1, TraceData, sPName & "=", vbTextCompare)
            Loop

            If PLoc > 0 Then
                PLoc = InStr(PLoc + 1, TraceData, "=", vbTextCompare) + 1
                PEnd = InStr(CInt(PLoc), TraceData, vbCr)

                If PEnd > PLoc Then
                    Result = Mid(TraceData, PLoc, PEnd - PLoc)
                    If IsNumeric(Result) Then
                        ParData = Multiplier * Val(Result)
                        Result = Format(ParData, "")
                        If Resolution >= 0 And Resolution < 15 Then
                            ' The pattern keeps Resolution decimals. With Resolution 2 it is
                            ' "#0.00", so 2.5 becomes "2.50".
                            Result = Format(ParData, Left("#0.000000000000000", Resolution + 3))
                            If Resolution = 9 Then
                                ' For 9 decimals the digits are grouped in threes: "1.234567891"
                                ' becomes "1.234 567891" and then "1.234 567 891".
                                Result = Left(Result, Len(Result) - 6) & " " & Right(Result, 6)
                                Result = Left(Result, Len(Result) - 3) & " " & Right(Result, 3)
                            End If
                        End If
                    End If
                End If

                ' Non-numeric values pass through unscaled. Units are added after a space, and
                ' Trim drops the space when Units is empty.
                ExtractParameter = Trim(Result & " " & Units)
            Else
                ExtractParameter = ""
            End If
        Catch
            ExtractParameter = ""
        End Try
    End Function

    Public Function FileDescription(ByVal Filename As String, ByRef TimeStamps As String) As Long
        Dim MyInfo As IO.FileInfo

        ' A Nothing name returns 0 and leaves TimeStamps untouched. A missing file gives -1 and an
        ' empty stamp.
        If Filename Is Nothing Then Return FileDescription

        MyInfo = New IO.FileInfo(Filename)
        If MyInfo.Exists Then
            TimeStamps = Format(MyInfo.LastWriteTime)
            FileDescription = MyInfo.Length()
        Else
            TimeStamps = ""
            FileDescription = -1
        End If
    End Function

    Public nfd As System.Globalization.CultureInfo = New System.Globalization.CultureInfo("en-US", False)
    ''' <summary>
    ''' This is read once, from the culture of the thread that first uses the module.
    ''' </summary>
    Public CultureDot As String = System.Threading.Thread.CurrentThread.CurrentCulture.NumberFormat.NumberDecimalSeparator

    Public Sub SetStops(ByVal TheBox As System.Windows.Forms.TextBox)
        Dim aTabs() As Integer = {200, 260, 320, 380, 440, 500, 560, 620, 680, 740, 800, 860, 920, 980, 1040, 1100}
        ' Passing the first element by reference lets the message read all 16 stops, in dialog
        ' template units.
        SetTabStops(TheBox.Handle, EM_SETTABSTOPS, aTabs.Length, aTabs(0))
    End Sub

End Module
