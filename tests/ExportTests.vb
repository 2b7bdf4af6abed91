Imports System.IO
Imports System.Net.Sockets
Imports Xunit
Imports VisionMate_96

''' <summary>007 VisionMate96: the exports that ExportData runs after a scan.</summary>
Public Class ExportTests

    Private sResults As String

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
            Assert.Equal("OKS", Send(client, "S"))
            PumpUntil(Function() Find(Of Label)(f, "lbltickcount").Text.EndsWith("msec"), 60000)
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
        ShutDown(f)
    End Sub

End Class
