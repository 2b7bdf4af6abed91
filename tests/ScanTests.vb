Imports System.Net.Sockets
Imports Xunit
Imports VisionMate_96

''' <summary>007 VisionMate96 scanning a rack: camera, decoder, grid and table.</summary>
Public Class ScanTests

    Private Function Cell(ByVal f As frmSmartScan, ByVal iRow As Integer, ByVal iCol As Integer) As String
        Return CStr(Find(Of DataGridView)(f, "dg").Rows(iRow).Cells(iCol).Value)
    End Function

    <Fact>
    Public Sub A96RackScannedByTCPShowsEachCodeNoTubeAndNoRead()
        FreshScanner()
        PointCameraAtRack(8, 12, {"2,5"}, {"6,10"})
        Dim f = StartWithTCP()
        Using client As New TcpClient("127.0.0.1", iPort)
            ScanByTCP(f, client)
            For iRow As Integer = 0 To 7
                For iCol As Integer = 0 To 11
                    Dim sExpected = If(iRow = 2 And iCol = 5, "No Tube", If(iRow = 6 And iCol = 10, "No Read", TubeCode(iRow, iCol)))
                    Assert.Equal(sExpected, Cell(f, iRow, iCol))
                Next
            Next
            Assert.Equal({"94", "1", "1"}, {Find(Of Label)(f, "lblReads").Text, Find(Of Label)(f, "lblNoReads").Text, Find(Of Label)(f, "lblNoTubes").Text})
            Assert.Contains("01" & vbTab & "A" & vbTab & TubeCode(0, 0) & vbCrLf & "01" & vbTab & "B" & vbTab & TubeCode(1, 0), Find(Of TextBox)(f, "txtResults").Text)
            Assert.Equal("OKF94", Send(client, "F"))
        End Using
        ShutDown(f)
    End Sub

    <Fact>
    Public Sub A48RackIsScannedOnItsOwnGrid()
        FreshScanner()
        Dim f = StartWithTCP()
        Find(Of ComboBox)(f, "cboRackSize").SelectedIndex = 1
        Dim iRows = CInt(Find(Of NumericUpDown)(f, "numRows").Value), iCols = CInt(Find(Of NumericUpDown)(f, "numCols").Value)
        Assert.Equal(48, iRows * iCols)
        PointCameraAtRack(iRows, iCols)
        Using client As New TcpClient("127.0.0.1", iPort)
            ScanByTCP(f, client)
        End Using
        Assert.Equal(iCols, Find(Of DataGridView)(f, "dg").ColumnCount)
        Assert.Equal(TubeCode(iRows - 1, iCols - 1), Cell(f, iRows - 1, iCols - 1))
        Assert.Equal("48", Find(Of Label)(f, "lblReads").Text)
        ShutDown(f)
    End Sub

    <Fact>
    Public Sub ATCPStartIsRefusedWhileAScanRuns()
        FreshScanner()
        PointCameraAtRack(8, 12)
        Dim f = StartWithTCP()
        Using client As New TcpClient("127.0.0.1", iPort)
            Assert.Equal("OKS", Send(client, "S"))
            Assert.Equal("OKS", Send(client, "S"))
            PumpUntil(Function() Find(Of Label)(f, "lbltickcount").Text.EndsWith("msec"), 60000)
            Pump(1000)
        End Using
        Dim sLog As String = Find(Of TextBoxBase)(f, "txtLog").Text
        Assert.Equal(1, Split(sLog, "Scan Started").Length - 1)
        ShutDown(f)
    End Sub

    <Fact>
    Public Sub TheMenuStartIsRefusedWithoutTheLicenceDongle()
        FreshScanner()
        PointCameraAtRack(8, 12)
        Dim f = StartScanner("admin/admin")
        MenuItem(f, "Enable AutoScan Function").PerformClick()
        MenuItem(f, "Start Scan").PerformClick()
        Pump(2000)
        Assert.DoesNotContain("Scan Started", Find(Of TextBoxBase)(f, "txtLog").Text)
        Assert.Contains(Application.OpenForms.Cast(Of Form), Function(w) w.GetType().Name = "frmMessage" AndAlso w.Controls(0).Text.Contains("The DONGLE is not installed."))
        ShutDown(f)
    End Sub

End Class
