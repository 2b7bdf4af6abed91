Imports System.Net.Sockets
Imports Xunit
Imports VisionMate_96

''' <summary>007 VisionMate96: the TCP/IP server's commands, from a client on this machine, and the remoting server.</summary>
Public Class TCPTests

    <Fact>
    Public Sub AfterAScanTheCountsAndRackStateAreAnswered()
        FreshScanner()
        PointCameraAtRack(8, 12, {"0,0"})
        Dim f = StartWithTCP()
        Using client As New TcpClient("127.0.0.1", iPort)
            ScanByTCP(f, client)
            Assert.Equal("OKF95", Send(client, "F"))
            Assert.Equal("OKG0", Send(client, "G"))
            Assert.Equal("OKH1", Send(client, "H"))
            Assert.Equal("OKK" & Find(Of Label)(f, "lbltickcount").Text, Send(client, "K"))
            Assert.Equal("OKOTrue", Send(client, "O"))
            Assert.Equal("OKRFalse", Send(client, "R"))
            Assert.Equal("OKCAbgene 96", Send(client, "C"))
            Assert.Equal("OK", Send(client, "HELLO"))
            ' The rack's records in column order: A01, B01, ... H12.
            Assert.StartsWith("OKDNo Tube," & TubeCode(1, 0) & "," & TubeCode(2, 0) & ",", Send(client, "D"))
            Assert.Equal("OKJDataReady", Send(client, "J"))
        End Using
        ShutDown(f)
    End Sub

    <Fact>
    Public Sub SettingsAndRackIDAreSetAndReadBack()
        FreshScanner()
        Dim f = StartWithTCP()
        Using client As New TcpClient("127.0.0.1", iPort)
            Assert.Equal("OKA96", Send(client, "A"))
            Assert.Equal("OKA", Send(client, "A48"))
            Assert.Equal("OKA48", Send(client, "A"))
            ' Two commands in one packet are both answered.
            Assert.Equal("OKAOKA96", Send(client, "A96" & vbCr & "A"))
            Assert.Equal("OKI", Send(client, "IRACK-7"))
            Assert.Equal("OKBRACK-7", Send(client, "B"))
            Assert.Equal("OKM", Send(client, "M0"))
            Assert.False(MenuItem(f, "Enable AutoScan Function").Checked)
            Assert.Equal("OKN", Send(client, "N1"))
            Assert.True(MenuItem(f, "Enable Expected No of Tubes").Checked)
            Assert.Equal("OKP", Send(client, "PM0406"))
            Pump(500)
            Assert.Equal("OKCMatrix 24", Send(client, "C"))
            ' Columns first, then rows.
            Assert.Equal("OKP", Send(client, "PO0305"))
            Pump(500)
            Assert.Equal({5D, 3D}, {Find(Of NumericUpDown)(f, "numRows").Value, Find(Of NumericUpDown)(f, "numCols").Value})
            Assert.Equal("OKU", Send(client, "U1"))
            Pump(500)
            Assert.Equal("Rack Mode", Find(Of Button)(f, "btnSingleTubeMode").Text)
            Assert.Equal("OKU", Send(client, "U0"))
            Pump(500)
            Assert.Equal("Single Tube Mode", Find(Of Button)(f, "btnSingleTubeMode").Text)
            Assert.Equal("OKQ", Send(client, "Q"))
            Assert.Equal("OK?Z9", Send(client, "Z9"))
        End Using
        ShutDown(f)
    End Sub

    <Fact>
    Public Sub StatusAndHardwareStatusAreAnswered()
        FreshScanner()
        Dim f = StartWithTCP()
        Using client As New TcpClient("127.0.0.1", iPort)
            Assert.Equal("OKJReady", Send(client, "J"))
            Assert.Matches("^OKL\d+$", Send(client, "L"))
            ' No camera picture and no licence dongle: bits 0 (a fault), 1, 2, 5 and 6.
            Assert.Equal("OKY103", Send(client, "Y"))
        End Using
        ShutDown(f)
    End Sub

    <Fact>
    Public Sub TheServerStopsAndRestartsFromTheMenu()
        FreshScanner()
        Dim f = StartWithTCP()
        MenuItem(f, "Enable TCP/IP Server").PerformClick()
        PumpUntil(Function() Find(Of Label)(f, "lblIPPort").Text = "N/A")
        Assert.Throws(Of SocketException)(Sub() Call New TcpClient("127.0.0.1", iPort).Close())
        MenuItem(f, "Enable TCP/IP Server").PerformClick()
        PumpUntil(Function() Find(Of Label)(f, "lblIPPort").Text = iPort.ToString)
        Using client As New TcpClient("127.0.0.1", iPort)
            Assert.Equal("OKF0", Send(client, "F"))
        End Using
        Assert.Contains("Server Stopped", Find(Of TextBox)(f, "txtTCPLog").Text)
        ShutDown(f)
    End Sub

    <Fact>
    Public Sub ARemotingClientTriggersAReadAndGetsTheRackData()
        FreshScanner()
        PointCameraAtRack(8, 12, {"7,11"})
        Dim f = StartScanner("admin/admin")
        MenuItem(f, "Use date and time").PerformClick()
        MenuItem(f, "Enable ActiveX Control").PerformClick()
        Dim client = CType(Activator.GetObject(GetType(IVMControl.IVMControl), "tcp://localhost:5000/VMHS"), IVMControl.IVMControl)
        ' The client is another program: its calls do not wait on this window's thread.
        Dim libCall = Sub(sMessage As String)
                          Dim caller As New Threading.Thread(Sub() client.LibCall(sMessage))
                          caller.Start()
                          PumpUntil(Function() Not caller.IsAlive)
                      End Sub
        libCall("NumberExpected95")
        libCall("Read")
        PumpUntil(Function() client.pReadComplete, 60000)
        Assert.Equal(95, client.pnNumberFound)
        Assert.Equal(95, client.pnNumberExpected)
        Assert.True(client.pbPassFailCheckStatus)
        Assert.Equal(TubeCode(0, 0), client.pRackData(0, 0))
        Assert.Equal({TubeCode(0, 0), TubeCode(7, 0)}, {client.pOneDimensionalRackData(0), client.pOneDimensionalRackData(7)})
        Assert.Equal("No Tube", client.pRackData(11, 7))
        libCall("ShutDown")
        PumpUntil(Function() f.IsDisposed)
        Assert.True(f.IsDisposed)
        ShutDown(f)
    End Sub

End Class
