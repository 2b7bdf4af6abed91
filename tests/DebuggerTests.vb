Imports System.IO
Imports Xunit
Imports VisionMate_Debugger

''' <summary>002 VisionMate Debugger: Run Debug Test, Check Lights (through 006 and 004), cDevices.</summary>
Public Class DebuggerTests

    Private Shared Function Reports() As String()
        Return Directory.GetFiles(Application.StartupPath, "* *.txt")
    End Function

    <Fact>
    Public Sub RunDebugTestWritesTheReport()
        PlugInSensorBoard()
        Dim before As String() = Reports()
        Using f As New Form1
            f.Show()
            AnswerDialogs(Sub() MenuItem(f, "Run Debug Test").PerformClick(), {"OK"})
            Assert.True(MenuItem(f, "Run Debug Test").Enabled)
        End Using
        Dim sReport As String = Reports().Except(before).Single()
        Dim sText As String = File.ReadAllText(sReport)
        Dim iLast As Integer = -1
        For Each sSection As String In {"SECTION - System Architecture", "SECTION - Installed Components", "SECTION - Licence", "SECTION - Application Directory", "SECTION - Config Directory", "SECTION - Device Manager"}
            Dim iAt As Integer = sText.IndexOf(sSection)
            Assert.True(iAt > iLast, sSection)
            iLast = iAt
        Next
        Assert.Contains(vbTab & "Smart Control : File Not Found", sText)
        Assert.Contains(vbTab & "Smart : Not Found", sText)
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
