Imports System.IO
Imports System.Net.Sockets
Imports System.Reflection
Imports VisionMate_96

''' <summary>Starting VisionMate96 as a user does, on settings of its own, and looking inside it.</summary>
Public Module ScannerHelpers

    ''' <summary>
    ''' As a new start of the program: the shared objects new, a new settings folder, no stored
    ''' users or login files, the sensor board plugged in with the rack the right way round, no
    ''' picture before the camera.
    ''' </summary>
    Public Sub FreshScanner()
        Module1.oRackDef = New cRack
        Module1.oStatus = New cStatus
        Module1.oTCPSettings = New TCPCommands
        Environment.SetEnvironmentVariable("XDG_DATA_HOME", Path.Combine(Path.GetTempPath(), "vm-" & Guid.NewGuid().ToString("N")))
        For Each sFile As String In {"Users.xml", "AutoLogin.dat", "AutoLoginUser.dat", "GlobalOption.ini"}
            File.Delete(Module1.sApplicationFolder & "\" & sFile)
        Next
        PlugInSensorBoard(4)
        Dim sPicture As String = Environment.GetEnvironmentVariable("RACK_CAMERA_IMAGE")
        If sPicture IsNot Nothing AndAlso sPicture.StartsWith(Path.GetTempPath()) Then File.Delete(sPicture)
        Environment.SetEnvironmentVariable("RACK_CAMERA_IMAGE", Nothing)
    End Sub

    ''' <summary>Shows the main window and answers its login (and any message) in turn.</summary>
    Public Function StartScanner(ParamArray answers As String()) As frmSmartScan
        Dim f As New frmSmartScan
        AnswerDialogs(Sub() f.Show(), answers)
        Pump(200)
        Return f
    End Function

    ''' <summary>Closes the main window as System > Shutdown does, and every window left open.</summary>
    Public Sub ShutDown(ByVal f As frmSmartScan)
        If Not f.IsDisposed Then MenuItem(f, "Shutdown").PerformClick()
        For Each other As Form In Application.OpenForms.Cast(Of Form).ToArray()
            other.Close()
        Next
        Pump(100)
    End Sub

    ''' <summary>A control or component of the form by its name, also on a tab page that is not shown.</summary>
    Public Function Find(Of T)(ByVal f As Form, ByVal sName As String) As T
        Return CType(f.GetType().GetProperty(sName, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).GetValue(f, Nothing), T)
    End Function

    Public Function Field(ByVal o As Object, ByVal sName As String) As Object
        Return o.GetType().GetField(sName, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).GetValue(o)
    End Function

    Public Sub PumpUntil(ByVal done As Func(Of Boolean), Optional ByVal iMilliseconds As Integer = 30000)
        Dim dEnd As Date = Now.AddMilliseconds(iMilliseconds)
        Do Until done() OrElse Now > dEnd
            Pump(20)
        Loop
    End Sub

    Public iPort As Integer = 18000 + New Random().Next(1000)

    ''' <summary>Starts the scanner with its TCP/IP server on this machine, as Export > Enable TCP/IP Server does.</summary>
    Public Function StartWithTCP() As frmSmartScan
        iPort += 1
        Module1.oTCPSettings.IPAddressMode = "Loopback Address"
        Module1.oTCPSettings.PortNumber = iPort
        Dim f = StartScanner("admin/admin")
        MenuItem(f, "Set via TCP/IP").PerformClick()
        MenuItem(f, "Enable TCP/IP Server").PerformClick()
        PumpUntil(Function() Find(Of Label)(f, "lblIPPort").Text = iPort.ToString)
        Return f
    End Function

    ''' <summary>Scans from a TCP/IP client ("S") and waits until the window shows the decode time.</summary>
    Public Sub ScanByTCP(ByVal f As frmSmartScan, ByVal client As TcpClient)
        Xunit.Assert.Equal("OKS", Send(client, "S"))
        PumpUntil(Function() Find(Of Label)(f, "lbltickcount").Text.EndsWith("msec"), 60000)
    End Sub

    ''' <summary>Sends one command and returns the reply.</summary>
    Public Function Send(ByVal client As TcpClient, ByVal sCommand As String) As String
        Dim stream = client.GetStream()
        Dim bytes = Text.Encoding.ASCII.GetBytes(sCommand & vbCr)
        stream.Write(bytes, 0, bytes.Length)
        Dim buffer(4095) As Byte
        Dim sReply As String = ""
        PumpUntil(Function() client.Available > 0, 5000)
        Do While client.Available > 0
            Dim n = stream.Read(buffer, 0, buffer.Length)
            sReply &= Text.Encoding.ASCII.GetString(buffer, 0, n)
            Pump(100)
        Loop
        Return sReply
    End Function

End Module
