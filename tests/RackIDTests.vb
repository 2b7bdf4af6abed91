Imports System.Net.Sockets
Imports Xunit
Imports VisionMate_96

''' <summary>007 VisionMate96: single tube mode, the rack ID methods and the QC checks.</summary>
Public Class RackIDTests

    <Fact>
    Public Sub ASingleTubeIsDecodedShownAndTypedWithItsPrefixAndSuffix()
        FreshScanner()
        PointCameraAt("RACK_CAMERA_IMAGE", Nothing)
        Dim f = StartScanner("admin/admin")
        Dim wedge = CType(Find(Of PropertyGrid)(f, "pgSingleTube").SelectedObject, cWedgeSingle)
        wedge.EnableExport = True : wedge.Prefix = "ID:"
        ' Another program under the pointer, with the keyboard focus, as the keystrokes' target.
        Dim target As New Form With {.StartPosition = FormStartPosition.Manual, .Bounds = Screen.PrimaryScreen.Bounds}
        Dim typed As New TextBox With {.Multiline = True, .Dock = DockStyle.Fill}
        target.Controls.Add(typed)
        target.Show()
        typed.Focus()
        Find(Of Button)(f, "btnSingleTubeMode").PerformClick()
        Assert.Equal("Rack Mode", Find(Of Button)(f, "btnSingleTubeMode").Text)
        Pump(1500)
        Assert.Equal("", typed.Text)
        PointCameraAt("RACK_CAMERA_IMAGE", "TUBE-0042")
        PumpUntil(Function() typed.Text <> "", 10000)
        Assert.Equal("TUBE-0042", Find(Of Label)(f, "lblSoloCode").Text)
        Assert.Equal("ID:TUBE-0042" & vbLf, typed.Text.Replace(vbCr, ""))
        Find(Of Button)(f, "btnSingleTubeMode").PerformClick()
        Assert.Equal("Single Tube Mode", Find(Of Button)(f, "btnSingleTubeMode").Text)
        target.Close()
        ShutDown(f)
    End Sub

    Private Function ScanWithRackID(ByVal f As frmSmartScan, ByVal client As TcpClient, ByVal sMethod As String, Optional ByVal answers As String() = Nothing) As List(Of String)
        MenuItem(f, sMethod).PerformClick()
        Find(Of Label)(f, "lbltickcount").Text = "0"
        Return AnswerDialogs(Sub()
                                 ScanByTCP(f, client)
                                 Pump(500)
                             End Sub, If(answers, New String() {}))
    End Function

    <Fact>
    Public Sub EachRackIDMethodSetsTheRackID()
        FreshScanner()
        PointCameraAtRack(8, 12)
        PointCameraAt("READER_1D_IMAGE", "RACK1D-77", ZXing.BarcodeFormat.CODE_128)
        Dim f = StartWithTCP()
        Dim rackID = Find(Of Label)(f, "lblRackID")
        Using client As New TcpClient("127.0.0.1", iPort)
            Assert.Equal({"Rack ID"}, ScanWithRackID(f, client, "Request before scan", {"BEFORE-1"}))
            Assert.Equal("BEFORE-1", rackID.Text)
            Assert.Equal({"Rack ID"}, ScanWithRackID(f, client, "Request after scan", {"AFTER-2"}))
            Assert.Equal("AFTER-2", rackID.Text)
            ScanWithRackID(f, client, "Use date and time")
            Assert.Matches("^\d{8}-\d{6}$", rackID.Text)
            Find(Of ToolStripTextBox)(f, "txtRackIDFixed").Text = "FIXED-3"
            ScanWithRackID(f, client, "Use Fixed ID")
            Assert.Equal("FIXED-3", rackID.Text)
            MenuItem(f, "Set via TCP/IP").PerformClick()
            Assert.Equal("OKI", Send(client, "ITCP-4"))
            ScanWithRackID(f, client, "Set via TCP/IP")
            Assert.Equal("TCP-4", rackID.Text)
            Assert.True(MenuItem(f, "Set via 1D reader").Available)
            ScanWithRackID(f, client, "Set via 1D reader")
            PumpUntil(Function() rackID.Text = "RACK1D-77", 5000)
            Assert.Equal("RACK1D-77", rackID.Text)
            Assert.Equal("OKBRACK1D-77", Send(client, "B"))
        End Using
        ShutDown(f)
    End Sub

    ''' <summary>A rack of sequential codes "AB0000000001".. by position; the changed ones given as "row,col" => code.</summary>
    Private Function QCCode(ByVal changed As Dictionary(Of String, String)) As Func(Of Integer, Integer, String)
        Return Function(iRow, iCol) If(changed.ContainsKey(iRow & "," & iCol), changed(iRow & "," & iCol), "AB" & (iRow * 12 + iCol + 1).ToString("0000000000"))
    End Function

    Private Function QCFailures(ByVal f As frmSmartScan, ByVal client As TcpClient, ByVal changed As Dictionary(Of String, String)) As String()
        PointCameraAtRack(8, 12, codeAt:=QCCode(changed))
        Find(Of TextBoxBase)(f, "txtLog").Text = ""
        Find(Of Label)(f, "lbltickcount").Text = "0"
        ScanByTCP(f, client)
        Pump(500)
        Return Find(Of TextBoxBase)(f, "txtLog").Lines.Where(Function(s) s.Contains("QC Check Failure")).Select(Function(s) Split(s, " User ID")(0).Split(New String() {"Tube "}, 2, StringSplitOptions.None)(1)).ToArray()
    End Function

    <Fact>
    Public Sub QCChecksPassAGoodRackAndFailTheTubesThatBreakThem()
        FreshScanner()
        Dim f = StartWithTCP()
        MenuItem(f, "Enable QC Checks").Checked = True
        Dim qc = CType(Find(Of PropertyGrid)(f, "pgQC").SelectedObject, cQuality)
        qc.CodeCheckLength = True : qc.CodeCheckPrefix = True : qc.CodeCheckMask = True : qc.CodeCheckDensity = True : qc.CodeCheckSequential = True
        qc.Prefix = "AB" : qc.Density = 14
        Using client As New TcpClient("127.0.0.1", iPort)
            Assert.Empty(QCFailures(f, client, New Dictionary(Of String, String)))
            Dim failures = QCFailures(f, client, New Dictionary(Of String, String) From {{"0,0", "AB00000000000000000001"}, {"1,2", "XY0000000015"}, {"2,3", "ABC000000099"}}).Where(Function(s) Not s.EndsWith(" sequential;")).ToArray()
            Assert.Equal({"A1  failed mask;", "A1  failed length;", "A1  failed Density;"}, failures.Where(Function(s) s.StartsWith("A1 ")).OrderBy(Function(s) s.Length).ToArray())
            Assert.Equal({"B3  failed prefix;", "C4  failed mask;"}, failures.Where(Function(s) Not s.StartsWith("A1 ")).OrderBy(Function(s) s).ToArray())
            Assert.Contains("Tube H12 failed sequential;", Find(Of TextBoxBase)(f, "txtLog").Text)
        End Using
        ShutDown(f)
    End Sub

End Class
