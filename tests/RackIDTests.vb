Imports System.Net.Sockets
Imports Xunit
Imports VisionMate_96

''' <summary>007 VisionMate96: single tube mode and the rack ID methods.</summary>
Public Class RackIDTests

    <Fact>
    Public Sub ASingleTubeIsDecodedAndShown()
        FreshScanner()
        PointCameraAt("RACK_CAMERA_IMAGE", "TUBE-0042")
        Dim f = StartScanner("admin/admin")
        Find(Of Button)(f, "btnSingleTubeMode").PerformClick()
        PumpUntil(Function() Find(Of Label)(f, "lblSoloCode").Text = "TUBE-0042")
        Assert.Equal("TUBE-0042", Find(Of Label)(f, "lblSoloCode").Text)
        Assert.Equal("Rack Mode", Find(Of Button)(f, "btnSingleTubeMode").Text)
        Find(Of Button)(f, "btnSingleTubeMode").PerformClick()
        Assert.Equal("Single Tube Mode", Find(Of Button)(f, "btnSingleTubeMode").Text)
        ShutDown(f)
    End Sub

    Private Function ScanWithRackID(ByVal f As frmSmartScan, ByVal client As TcpClient, ByVal sMethod As String, Optional ByVal answers As String() = Nothing) As List(Of String)
        MenuItem(f, sMethod).PerformClick()
        Find(Of Label)(f, "lbltickcount").Text = "0"
        Return AnswerDialogs(Sub()
                                 Assert.Equal("OKS", Send(client, "S"))
                                 PumpUntil(Function() Find(Of Label)(f, "lbltickcount").Text.EndsWith("msec"), 60000)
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

End Class
