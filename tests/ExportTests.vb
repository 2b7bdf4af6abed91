Imports System.IO
Imports System.Net.Sockets
Imports Xunit
Imports VisionMate_96

''' <summary>007 VisionMate96: the exports that ExportData runs after a scan.</summary>
Public Class ExportTests

    Private sResults As String
    Private aAnswers As String() = {}

    ''' <summary>Scans a 96 rack with one empty position (A01), rack ID "RACK-X", with the named exports ticked.</summary>
    Private Function ScanAndExport(ByVal configure As Action(Of frmSmartScan), ParamArray exports As String()) As frmSmartScan
        FreshScanner()
        sResults = Path.Combine(Path.GetTempPath(), "results-" & Guid.NewGuid().ToString("N"))
        PointCameraAtRack(8, 12, {"0,0"})
        Dim f = StartWithTCP()
        Find(Of ToolStripTextBox)(f, "txtRackIDFixed").Text = "RACK-X"
        MenuItem(f, "Use Fixed ID").PerformClick()
        For Each sExport As String In exports
            MenuItem(f, sExport).Checked = True
        Next
        configure(f)
        Using client As New TcpClient("127.0.0.1", iPort)
            AnswerDialogs(Sub()
                              ScanByTCP(f, client)
                              Pump(1000)
                          End Sub, aAnswers)
        End Using
        Return f
    End Function

    Private Function WaitForFile(ByVal sPattern As String) As String
        PumpUntil(Function() Directory.Exists(sResults) AndAlso Directory.GetFiles(sResults, sPattern).Length > 0)
        Dim sFile As String = Directory.GetFiles(sResults, sPattern).Single()
        PumpUntil(Function() New FileInfo(sFile).Length > 0)
        Pump(500)
        Return sFile
    End Function

    <Fact>
    Public Sub TheTextFileIsWrittenAsItsSettingsSay()
        Dim f = ScanAndExport(Sub(w)
                                  Dim csv = CType(Field(w, "oCSV"), cCSV)
                                  csv.Directory = sResults
                                  csv.AddDate = False
                                  csv.AddTime = False
                              End Sub, "Text File (*.csv)")
        Dim aLines = File.ReadAllLines(WaitForFile("RACK-X.csv"))
        Assert.Equal("Rack: RACK-X", aLines(0))
        Assert.Equal("A01,No Tube", aLines(1))
        Assert.Equal("B01," & TubeCode(1, 0), aLines(2))
        Assert.Equal(97, aLines.Length)
        ShutDown(f)
    End Sub

    <Fact>
    Public Sub TheVisionMateFileIsWrittenInRowsAndAsResultsOnly()
        Dim f = ScanAndExport(Sub(w)
                                  Dim vm = CType(Field(w, "oVMCSV"), cVMCSV)
                                  vm.Directory = sResults
                                  vm.AddDateToFilename = False
                              End Sub, "VisionMate Compatible CSV File")
        Dim aLines = File.ReadAllLines(WaitForFile("RACK-X.txt"))
        Assert.StartsWith("Date & time of Trace = ", aLines(0))
        Assert.Equal("Rack Base Name: RACK-X", aLines(1))
        Assert.Equal("  A01;" & vbTab & "No Tube", aLines(2))
        Assert.Equal("  A02;" & vbTab & TubeCode(0, 1), aLines(3))
        ' Results only: one line of codes a row.
        Dim vmcsv = CType(Field(f, "oVMCSV"), cVMCSV)
        vmcsv.ResultsOrder = "Results Only"
        vmcsv.AddDateHeader = False
        vmcsv.AddRackNameHeader = False
        File.Delete(Path.Combine(sResults, "RACK-X.txt"))
        Dim t As New Threading.Thread(AddressOf vmcsv.SendRack)
        t.Start()
        aLines = File.ReadAllLines(WaitForFile("RACK-X.txt"))
        Assert.Equal(8, aLines.Length)
        Assert.Equal("No Tube;" & String.Join(";", Enumerable.Range(1, 11).Select(Function(c) TubeCode(0, c))), aLines(0))
        ShutDown(f)
    End Sub

    <Fact>
    Public Sub TheXMLDataSetHoldsATubeRowPerPosition()
        Dim f = ScanAndExport(Sub(w) CType(Field(w, "oXML"), cXML).Directory = sResults, "XML DataSet")
        Dim oSet As New DataSet
        oSet.ReadXml(WaitForFile("RACK-X.xml"))
        Dim tubes = oSet.Tables("Tube")
        Assert.Equal(96, tubes.Rows.Count)
        Assert.Equal({"RACK-X", "A01", "No Tube"}, {CStr(tubes.Rows(0)("Rack_ID")), CStr(tubes.Rows(0)("Tube_Location")), CStr(tubes.Rows(0)("Tube_Code"))})
        Assert.Equal({"B01", TubeCode(1, 0)}, {CStr(tubes.Rows(1)("Tube_Location")), CStr(tubes.Rows(1)("Tube_Code"))})
        ShutDown(f)
    End Sub

    <Fact>
    Public Sub TheExcelWorkbookHoldsTheRackAndAddsASheetWhenAsked()
        Dim f = ScanAndExport(Sub(w) CType(Field(w, "oXL"), cXL).Directory = sResults, "MS Excel File")
        Dim sBook = WaitForFile("RACK-X.xls")
        Using stream = File.OpenRead(sBook)
            Dim book As New NPOI.HSSF.UserModel.HSSFWorkbook(stream)
            Dim sheet = book.GetSheetAt(0)
            Dim cells = (From row As NPOI.SS.UserModel.IRow In sheet.Cast(Of NPOI.SS.UserModel.IRow)() From cell In row.Cells Select sValue = cell.ToString()).ToList
            Assert.Contains("No Tube", cells)
            Assert.Contains(TubeCode(0, 1), cells)
            Assert.Contains(TubeCode(7, 11), cells)
            Assert.Equal("Num of Reads: 95", sheet.GetRow(12).GetCell(13).ToString)
        End Using
        Dim xl = CType(Field(f, "oXL"), cXL)
        xl.IfExists = "Add Worksheet to Workbook"
        Dim t As New Threading.Thread(AddressOf xl.SendRack)
        t.Start()
        PumpUntil(Function() Not t.IsAlive)
        Using stream = File.OpenRead(sBook)
            Assert.Equal(2, New NPOI.HSSF.UserModel.HSSFWorkbook(stream).NumberOfSheets)
        End Using
        ' A workbook that cannot be saved (its folder is a file) is reported.
        xl.Directory = sBook
        Dim texts = AnswerDialogs(Sub()
                                      t = New Threading.Thread(AddressOf xl.SendRack)
                                      t.Start()
                                      PumpUntil(Function() Not t.IsAlive)
                                  End Sub, {})
        Assert.Single(texts, Function(s) s.StartsWith("Could not save to Excel file."))
        ShutDown(f)
    End Sub

    ''' <summary>The MariaDB database that .ci/run makes from 007's ODBCExport.sql.</summary>
    Private Const sDatabase As String = "DRIVER=MariaDB Unicode;SERVER=localhost;UID=vm;PWD=vm;DATABASE=vmtest;"

    Private Function Query(ByVal sSQL As String) As DataTable
        Dim table As New DataTable
        Using connection As New Odbc.OdbcConnection(sDatabase), adapter As New Odbc.OdbcDataAdapter(sSQL, connection)
            adapter.Fill(table)
        End Using
        Return table
    End Function

    <Fact>
    Public Sub TheODBCDatabaseTakesARowPerTubeOrOneRowPerRack()
        Query("DELETE FROM Results") : Query("DELETE FROM Racks")
        Dim f = ScanAndExport(Sub(w)
                                  Dim odbc = CType(Field(w, "oODBC"), cODBCConnection)
                                  odbc.ConnectionType = "SQL Server" : odbc.Driver = "MariaDB Unicode" : odbc.Server = "localhost"
                                  odbc.Database = "vmtest" : odbc.LoginName = "vm" : odbc.LoginPassword = "vm" : odbc.Table = "Results"
                              End Sub, "ODBC Database")
        PumpUntil(Function() Query("SELECT * FROM Results").Rows.Count = 96)
        Dim tubes = Query("SELECT Rack_ID, Tube_Location, Tube_Code FROM Results")
        Assert.Equal(96, tubes.Rows.Count)
        Assert.Equal({"RACK-X", "A1", "No Tube"}, tubes.Rows(0).ItemArray.Select(Function(o) CStr(o)).ToArray())
        Assert.Equal({"RACK-X", "B1", TubeCode(1, 0)}, tubes.Rows(1).ItemArray.Select(Function(o) CStr(o)).ToArray())
        Dim odbcExport = CType(Field(f, "oODBC"), cODBCConnection)
        odbcExport.RecordType = "Rack" : odbcExport.Table = "Racks"
        f.GetType().GetMethod("SaveODBC", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f, Nothing)
        Dim rack = Query("SELECT Rack_ID, A1, B1, H12 FROM Racks")
        Assert.Equal({"RACK-X", "No Tube", TubeCode(1, 0), TubeCode(7, 11)}, rack.Rows.Cast(Of DataRow).Single().ItemArray.Select(Function(o) CStr(o)).ToArray())
        ShutDown(f)
    End Sub

    <Fact>
    Public Sub TheCOMPortSendsEachTubeDownTheSerialLine()
        Dim sLink As String = Path.Combine(Path.GetTempPath(), "tty-" & Guid.NewGuid().ToString("N"))
        Using socat = Process.Start("socat", "pty,raw,echo=0,link=" & sLink & "A pty,raw,echo=0,link=" & sLink & "B")
            PumpUntil(Function() File.Exists(sLink & "B"), 5000)
            Dim received As New Text.StringBuilder
            Dim reader As New Threading.Thread(Sub()
                                                   Try
                                                       Using line = New FileStream(sLink & "B", FileMode.Open, FileAccess.Read)
                                                           Dim buffer(4095) As Byte
                                                           Do
                                                               Dim n = line.Read(buffer, 0, buffer.Length)
                                                               If n = 0 Then Exit Do
                                                               SyncLock received
                                                                   received.Append(Text.Encoding.ASCII.GetString(buffer, 0, n))
                                                               End SyncLock
                                                           Loop
                                                       End Using
                                                   Catch ex As IOException
                                                       ' The line is gone when socat ends.
                                                   End Try
                                               End Sub) With {.IsBackground = True}
            reader.Start()
            Dim f = ScanAndExport(Sub(w) CType(Field(w, "oCOMPort"), cCOMPort).PortName = sLink & "A", "COM Port")
            PumpUntil(Function() received.ToString.Contains("H12," & TubeCode(7, 11)))
            Dim aLines = received.ToString.Split({vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
            Assert.Equal(96, aLines.Length)
            Assert.Equal({"A01,No Tube", "B01," & TubeCode(1, 0)}, aLines.Take(2).ToArray())
            Assert.Contains("Rack sent to " & sLink & "A", Find(Of TextBoxBase)(f, "txtLog").Text)
            ShutDown(f)
            socat.Kill()
        End Using
    End Sub

    <Fact>
    Public Sub NothingIsExportedWhenTheRackIsTurnedAndTheUserCancels()
        aAnswers = {"Cancel"}
        Dim f = ScanAndExport(Sub(w)
                                  CType(Field(w, "oCSV"), cCSV).Directory = sResults
                                  SetPins(0)
                                  Pump(500)
                              End Sub, "Text File (*.csv)", "Export only if Correct Rack Orientation")
        Assert.Contains("Cancelled export due to wrong rack orientation", Find(Of TextBoxBase)(f, "txtLog").Text)
        Assert.False(Directory.Exists(sResults) AndAlso Directory.GetFiles(sResults).Length > 0)
        ShutDown(f)
    End Sub

    ''' <summary>Runs the print and returns the text of the PDF that the CUPS PDF printer (the default printer) writes.</summary>
    Private Function Printed(ByVal print As Action, ParamArray answers As String()) As String
        Dim sFolder As String = Path.Combine(Environment.GetEnvironmentVariable("HOME"), "PDF")
        Dim aBefore = If(Directory.Exists(sFolder), Directory.GetFiles(sFolder), New String() {})
        AnswerDialogs(print, answers)
        PumpUntil(Function() Directory.Exists(sFolder) AndAlso Directory.GetFiles(sFolder).Except(aBefore).Any(), 20000)
        Dim sPDF As String = Directory.GetFiles(sFolder).Except(aBefore).Single()
        Pump(1000)
        Using pdftotext = Process.Start(New ProcessStartInfo("pdftotext", "-layout """ & sPDF & """ -") With {.UseShellExecute = False, .RedirectStandardOutput = True})
            Return pdftotext.StandardOutput.ReadToEnd()
        End Using
    End Function

    <Fact>
    Public Sub TheGridTableAndActivityLogArePrinted()
        Dim f = ScanAndExport(Sub(w) Return)
        Dim sGrid = Printed(Sub() MenuItem(f, "Print Results").PerformClick(), "OK")
        Assert.Contains("Rack ID RACK-X", sGrid)
        Assert.Matches("(?m)^ *1 +2 +3 +4 +5 +6 +7 +8 +9 +10 +11 +12 *$", sGrid)
        Assert.Matches("A +No Tube +" & TubeCode(0, 1) & ".* " & TubeCode(0, 11), sGrid)
        Assert.Matches("H +" & TubeCode(7, 0) & ".* " & TubeCode(7, 11), sGrid)
        ' The table runs over two pages, each holding its whole text.
        Dim sTable = Printed(Sub() Find(Of ToolStripButton)(f, "btnTablePrint").PerformClick())
        Assert.All(Enumerable.Range(1, 95), Sub(i) Assert.Contains(TubeCode(i \ 12, i Mod 12), sTable))
        Assert.Contains("1 no tubes; 96 expected reads", Printed(Sub() Find(Of ToolStripButton)(f, "btnActivityPrint").PerformClick()))
        ShutDown(f)
    End Sub

    <Fact>
    Public Sub TheResultsAndActivityToolbarsCopyCutSaveSearchAndOrder()
        Dim f = ScanAndExport(Sub(w) Return)
        Dim results = Find(Of TextBoxBase)(f, "txtResults")
        Find(Of ToolStripButton)(f, "btnTableCopy").PerformClick()
        Assert.Equal(results.Text, Clipboard.GetText())
        Find(Of ToolStripButton)(f, "btnTableCodesCopy").PerformClick()
        Assert.StartsWith("No Tube" & vbCrLf & TubeCode(1, 0) & vbCrLf, Clipboard.GetText())
        Find(Of ToolStripMenuItem)(f, "btnTableRows").Checked = True
        Assert.Equal("A" & vbTab & "02" & vbTab & TubeCode(0, 1), results.Lines(3))
        Find(Of ToolStripMenuItem)(f, "btnTableCols").Checked = True
        Assert.Equal("01" & vbTab & "B" & vbTab & TubeCode(1, 0), results.Lines(3))
        Find(Of ToolStripTextBox)(f, "txtTableSearch").Text = TubeCode(2, 3)
        Find(Of ToolStripButton)(f, "btnTableSearch").PerformClick()
        Assert.Equal(TubeCode(2, 3), results.SelectedText)
        Dim sSaved As String = Path.Combine(Path.GetTempPath(), "table-" & Guid.NewGuid().ToString("N") & ".txt")
        AnswerDialogs(Sub() Find(Of ToolStripButton)(f, "btnTableSave").PerformClick(), {sSaved})
        Assert.Equal(results.Text, File.ReadAllText(sSaved))
        Dim log = Find(Of TextBoxBase)(f, "txtLog")
        Find(Of ToolStripTextBox)(f, "txtActivitySearch").Text = "Scan Started"
        Find(Of ToolStripButton)(f, "btnActivitySearch").PerformClick()
        Find(Of ToolStripButton)(f, "btnActivityCut").PerformClick()
        Assert.Equal("Scan Started", Clipboard.GetText())
        Assert.DoesNotContain("Scan Started", log.Text)
        ShutDown(f)
    End Sub

End Class
