Imports System.IO
Imports Xunit
Imports VisionMate_Debugger

''' <summary>002 VisionMate Debugger: Run Debug Test, Check Lights (through 006 and 004), cDevices.</summary>
Public Class DebuggerTests

    Private Shared Function Reports() As String()
        Return Directory.GetFiles(Application.StartupPath, "* *.txt")
    End Function

    <Fact>
    Public Sub RunDebugTestWritesTheReportAndCopiesItToTheDesktop()
        PlugInSensorBoard()
        Dim sDesktop As String = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
        Directory.CreateDirectory(sDesktop)
        Dim before As String() = Reports()
        Dim texts As List(Of String)
        Using f As New Form1
            f.Show()
            texts = AnswerDialogs(Sub() MenuItem(f, "Run Debug Test").PerformClick(), {"OK"})
            Assert.True(MenuItem(f, "Run Debug Test").Enabled)
        End Using
        Dim sReport As String = Reports().Except(before).Single()
        Dim sCopy As String = "Brimerel Debug " & Path.GetFileName(sReport)
        Assert.Equal({"Finished... The output file (" & sCopy & ") has been placed on your desktop"}, texts)
        Dim sText As String = File.ReadAllText(sReport)
        Assert.Equal(sText, File.ReadAllText(Path.Combine(sDesktop, sCopy)))
        Dim iLast As Integer = -1
        For Each sSection As String In {"SECTION - System Architecture", "SECTION - Installed Components", "SECTION - Licence", "SECTION - Application Directory", "SECTION - Config Directory", "SECTION - Device Manager", "SECTION - REQUIRED DEVICES", "SECTION - ALL DEVICES", "SECTION - Config Files"}
            Dim iAt As Integer = sText.IndexOf(sSection)
            Assert.True(iAt > iLast, sSection)
            iLast = iAt
        Next
        Assert.Contains(vbTab & "Smart Control : File Not Found", sText)
        Assert.Contains(vbTab & "Smart : Not Found", sText)
        Assert.Contains(vbTab & "Device Manager Entry Check : Successful", sText)
        Assert.Contains("Dongle" & Environment.NewLine & vbTab & "Device Present : Device Not Present", sText)
        Assert.Contains("Sensor Board" & Environment.NewLine & vbTab & "Device Present : Device Present" & Environment.NewLine & vbTab & "Device Status : OK", sText)
        Assert.Contains(vbTab & "USB Serial Converter : OK", sText)
        Assert.DoesNotContain("Not Available", sText.Substring(0, sText.IndexOf("System Manufacturer")))
    End Sub

    <Fact>
    Public Sub DevicesAreFoundOnTheMachine()
        Dim oDevices As New cDevices
        UnplugSensorBoard()
        Assert.True(oDevices.GetDeviceManagerDevices())
        Assert.Equal(-1, oDevices.GetDevicePresent("USB Serial Converter"))
        PlugInSensorBoard()
        Assert.True(oDevices.GetDeviceManagerDevices())
        Assert.True(oDevices.GetDevicePresent("USB Serial Converter") >= 0)
        Assert.Equal("OK", oDevices.GetDeviceEnabled("USB Serial Converter"))
        Assert.Equal(-1, oDevices.GetDevicePresent("DK2usb DESkey"))
        Assert.Equal("Not Available", oDevices.GetSystemProperty("Caption", "Processor"))
        Assert.Equal("Not Available", oDevices.GetSystemProperty("Name", "NoSuchClass"))
        Assert.Equal("Not Available", oDevices.GetProducts("Microsoft ODBC .NET Data Provider"))
    End Sub

    <Fact>
    Public Sub CheckLightsTurnsTheLightsOnThenOff()
        PlugInSensorBoard()
        Dim pinsSeen As New List(Of Integer)
        Using f As New Form1
            f.Show()
            Dim texts = AnswerDialogs(Sub() MenuItem(f, "Check Lights").PerformClick(), {"Yes", "Yes", "OK"}, Sub(s) pinsSeen.Add(Pins()))
            Assert.Equal({"Are the scanner lights ON?", "Are the scanner lights OFF?", "Lights operated correctly"}, texts)
            Assert.Equal({128, 0, 0}, pinsSeen)

            texts = AnswerDialogs(Sub() MenuItem(f, "Check Lights").PerformClick(), {"No", "OK"})
            Assert.Equal({"Are the scanner lights ON?", "Lights did not operate correctly"}, texts)
            Assert.Equal(0, Pins())
        End Using
    End Sub

    <Fact>
    Public Sub DevicesAreLookedUpInTheTable()
        Dim oDevices As New cDevices
        Assert.Equal(-1, oDevices.GetDevicePresent("USB Serial Converter"))
        Assert.Equal("No Status Available", oDevices.GetDeviceEnabled("USB Serial Converter"))
        oDevices.PNPEntity = New String(,) {{Nothing, Nothing}, {"Generic USB Hub", "OK"}, {"USB Serial Converter", "Error"}}
        Assert.Equal(2, oDevices.GetDevicePresent("Serial Converter"))
        Assert.Equal(-1, oDevices.GetDevicePresent("DK2usb DESkey"))
        Assert.Equal("Error", oDevices.GetDeviceEnabled("USB Serial Converter"))
        Assert.Equal("No Status Available", oDevices.GetDeviceEnabled("DK2usb DESkey"))
        Assert.Equal("OK", oDevices.GetDeviceEnabled(1))
        Assert.Null(oDevices.GetDeviceEnabled(5))
        Assert.Equal("File Not Found", oDevices.GetFileVersion("/no/such/file.dll"))
    End Sub

End Class
