' Builds a plain-text diagnostic report about this PC, and separately runs a lights check through
' a form loaded from another executable. The Run Test menu drives the report, working through
' fixed sections in order: system architecture, installed components, licence keys, application
' directory, config directory, device manager, required devices, all devices and config file
' contents. Each section writes a header and label/value pairs through the shared cReport
' instance, and most values come from the shared cDevices instance. The status label is updated
' and pending messages are processed before each section so the window repaints during the run. At
' the end the report is copied to the desktop and its name shown, but a failed device manager
' check ends the run before that copy.
Option Explicit On

Imports System.Management
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Reflection
Imports Microsoft.Win32


Public Class Form1

    ''' <summary>
    ''' Shared by every check on the form; supplies system properties, file versions, product
    ''' lookups and device queries.
    ''' </summary>
    Dim oDevices As New cDevices
    ''' <summary>
    ''' Collects every report entry in call order; the code passes Nothing for both arguments as a
    ''' separator between groups.
    ''' </summary>
    Dim oReport As New cReport

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Writes four entries per device: the section name with no value, the presence text, the
    ''' enabled status and a separator, so the report reads as one block per device.
    ''' </summary>
    Private Sub CheckDevice(ByVal sDevice As String, ByVal sSection As String)
        oReport.WriteToFile(sSection, Nothing)
        oReport.WriteToFile("Device Present", ParsePresent(oDevices.GetDevicePresent(sDevice)))
        oReport.WriteToFile("Device Status", oDevices.GetDeviceEnabled(sDevice))
        oReport.WriteToFile(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Treats -1 as the only "absent" result and any value of zero or more as present; for example
    ''' 0 gives "Device Present" and -1 gives "Device Not Present".
    ''' </summary>
    Private Function ParsePresent(ByVal iPresent As Integer) As String

        If iPresent > -1 Then
            Return "Device Present"
        Else
            Return "Device Not Present"
        End If

    End Function

    ''' <summary>
    ''' Reads a two-column table in which column 0 is written as the label and column 1 as the
    ''' value, one report entry per row from row 0 to the last row of dimension 0.
    ''' </summary>
    Private Sub ListAllDevices()
        Dim arDevices(,) As String
        Dim iIDX As Integer
        arDevices = oDevices.PNPEntity
        For iIDX = 0 To arDevices.GetUpperBound(0)
            oReport.WriteToFile(arDevices(iIDX, 0), arDevices(iIDX, 1))
        Next

    End Sub

    ''' <summary>
    ''' Writes each variable as a single "Key: ... Value: ..." label with an empty value, followed
    ''' by a separator entry.
    ''' </summary>
    Private Sub GetEnvironmentVariables()
        Dim de As DictionaryEntry

        For Each de In Environment.GetEnvironmentVariables
            oReport.WriteToFile("Key: " & de.Key.ToString & "  Value: " & de.Value.ToString, "")
            oReport.WriteToFile(Nothing, Nothing)
        Next

    End Sub

    ''' <summary>
    ''' Reads the "Key" value under a named subkey of the current user's software hive and returns
    ''' only its last four characters, for example "ABCD1234" gives "1234". A missing subkey gives
    ''' "Not Found". A missing value or one shorter than four characters makes the Substring call
    ''' throw, so it returns "Error".
    ''' </summary>
    Public Function GetRegValue(ByVal sFilter As String) As String
        Dim myReg As RegistryKey
        Dim myKey As RegistryKey
        Dim sValue As String = ""
        myReg = Registry.CurrentUser
        Try
            myKey = myReg.OpenSubKey("SOFTWARE\Montivision\" & sFilter)
            If Not (myKey Is Nothing) Then
                sValue = myKey.GetValue("Key")
                Return sValue.Substring(sValue.Length - 4, 4)
            Else
                Return "Not Found"
            End If
        Catch ex As Exception
            Return "Error"
        End Try
    End Function

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' The loaded form is held as Object, so StartPosition, Show, visible, LightsONTest and Close
    ''' are resolved at run time and any missing member surfaces as an exception. If the type name
    ''' is not found, GetType returns Nothing and CreateInstance throws. Every failure, including a
    ''' missing TestLights.exe next to this program, ends in the message box in the Catch block.
    ''' </summary>
    Private Sub CheckLightsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCheckLights.Click
        Dim objAssembly As Assembly = Nothing ' Assembly to load dynamically          
        Dim objFloatingForm As Object = Nothing ' Form to load from the assembly  
        Dim objExportClass As Type = Nothing ' Class in assembly which exposes form     

        Try
            objAssembly = Assembly.LoadFrom(Application.StartupPath & "\TestLights.exe")

            ' Get the Form class from the assembly          
            objExportClass = objAssembly.GetType("TestLights.frmTestLights")

            ' Create an instance  
            objFloatingForm = Activator.CreateInstance(objExportClass)

            ' Set the form paramaters         
            objFloatingForm.StartPosition = FormStartPosition.CenterScreen
            ' The form is shown and then hidden before LightsONTest is read, so the test runs on a
            ' live form the user does not see.
            objFloatingForm.Show()
            objFloatingForm.visible = False

            If objFloatingForm.LightsONTest Then
                MessageBox.Show("Lights operated correctly")
            Else
                MessageBox.Show("Lights did not operate correctly")
            End If

            objFloatingForm.Close()

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        Finally
            ' Runs on success and failure alike and drops the reference to the loaded form; Close
            ' is only reached when the test result was read.
            If Not objFloatingForm Is Nothing Then
                objFloatingForm = Nothing
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Runs the full report in one pass on the UI thread. The menu item is disabled first so the
    ''' DoEvents calls below cannot start a second run; it is enabled again on both exit paths.
    ''' </summary>
    Private Sub mnuRunTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRunTest.Click
        Dim bDevice As Boolean

        Dim dAppDirectory As DirectoryInfo
        Dim dConfigDirectory As DirectoryInfo
        Dim fFile As FileInfo

        Dim sPath As String
        Dim sResult As String
        Dim sResult2 As String
        Dim sSystemDirectory As String = Nothing

        Dim fRAM As Single
        Me.mnuRunTest.Enabled = False
        Cursor.Current = Cursors.WaitCursor

        bar1.Text = "Checking System Architecture..."
        ' Lets the status label repaint before the slow system queries start.
        Application.DoEvents()

        'RAM
        oReport.WriteToFile("SECTION - System Architecture", Nothing)
        oReport.WriteToFile(Nothing, Nothing)

        ' The property value is in kilobytes. When it is not numeric, fRAM stays 0 and "0 GB" is
        ' written.
        sResult = oDevices.GetSystemProperty("TotalPhysicalMemory", "LogicalMemoryConfiguration")
        fRAM = 0
        If IsNumeric(sResult) Then
            ' Implicit conversion from the numeric string to Single; the IsNumeric guard keeps it
            ' from throwing.
            fRAM = sResult
            ' Example: 8388608 KB / 1024 / 1024 = 8.
            fRAM = fRAM / 1024
            fRAM = fRAM / 1024
        End If
        oReport.WriteToFile("System RAM", fRAM.ToString & " GB")

        'Processor
        oReport.WriteToFile("Processor", oDevices.GetSystemProperty("Name", "Processor"))

        'Manufacturer
        oReport.WriteToFile("System Manufacturer", oDevices.GetSystemProperty("Manufacturer", "ComputerSystem"))

        'Model
        oReport.WriteToFile("System Model", oDevices.GetSystemProperty("Model", "ComputerSystem"))

        'OS
        oReport.WriteToFile("Operating System", oDevices.GetSystemProperty("Caption", "OperatingSystem"))

        'Service Pack
        oReport.WriteToFile("Service Pack", oDevices.GetSystemProperty("CSDVersion", "OperatingSystem"))

        'OS Version
        oReport.WriteToFile("OS Version", oDevices.GetSystemProperty("Version", "OperatingSystem"))

        'Windows Dir
        oReport.WriteToFile("Windows Directory", oDevices.GetSystemProperty("WindowsDirectory", "OperatingSystem"))

        'System Dir
        sSystemDirectory = oDevices.GetSystemProperty("SystemDirectory", "OperatingSystem")
        ' Every component version below is looked up in the system directory.
        oReport.WriteToFile("System Directory", sSystemDirectory)

        'Free Memory
        oReport.WriteToFile("Free Physical Memory", oDevices.GetSystemProperty("FreePhysicalMemory", "OperatingSystem"))

        Dim lStorage As Long
        sResult2 = oDevices.GetSystemProperty("FreeSpace", "LogicalDisk")
        If IsNumeric(sResult2) Then
            ' The byte count is divided by 1024^3 and the Double result is rounded when stored
            ' back into the Long, for example 53687091200 / 1073741824 = 50, so free space shows
            ' in whole GB. A non-numeric result writes no disk line.
            lStorage = sResult2
            lStorage = lStorage / 1073741824
            oReport.WriteToFile("Free Disk Space", lStorage.ToString & " GB")
        End If

        bar1.Text = "Checking Installed Components..."
        Application.DoEvents()

        oReport.WriteToFile(Nothing, Nothing)
        oReport.WriteToFile("SECTION - Installed Components", Nothing)
        oReport.WriteToFile(Nothing, Nothing)

        Dim frameworkVersion As Version
        'Get Version
        frameworkVersion = System.Environment.Version

        ' .NET Version
        oReport.WriteToFile("NET Framework Version", frameworkVersion.Major.ToString & "." & frameworkVersion.Minor.ToString & "." & frameworkVersion.Build.ToString)

        ' Products
        oReport.WriteToFile("ODBC Driver", oDevices.GetProducts("Microsoft ODBC .NET Data Provider"))

        ' Vsport
        oReport.WriteToFile("Virtual Port", oDevices.GetFileVersion(sSystemDirectory & "\vsport.dll"))

        'Smart
        oReport.WriteToFile("Smart Control", oDevices.GetFileVersion(sSystemDirectory & "\elvono.dll"))

        'Decoder
        oReport.WriteToFile("Decoder", oDevices.GetFileVersion(sSystemDirectory & "\barcodedecoderex.dll"))

        'Util
        oReport.WriteToFile("Util", oDevices.GetFileVersion(sSystemDirectory & "\mvutil.dll"))

        'Proppages
        oReport.WriteToFile("Proppages", oDevices.GetFileVersion(sSystemDirectory & "\Proppages.ax"))

        'Linear
        oReport.WriteToFile("Linear", oDevices.GetFileVersion(sSystemDirectory & "\linfilter.ax"))

        'LookUp
        oReport.WriteToFile("LookUp", oDevices.GetFileVersion(sSystemDirectory & "\LookUpTable.ax"))

        'Crop
        oReport.WriteToFile("Crop", oDevices.GetFileVersion(sSystemDirectory & "\Crop.ax"))

        'ABS
        oReport.WriteToFile("ABS Camera Source", oDevices.GetFileVersion(sSystemDirectory & "\ABSCameraSourceUK3000.ax"))

        'Demo
        oReport.WriteToFile("Demo Source", oDevices.GetFileVersion(sSystemDirectory & "\DemoSource.ax"))

        'Filter SDK
        oReport.WriteToFile("Filter SDK", oDevices.GetFileVersion(sSystemDirectory & "\FilterSDK.ax"))

        'Gray
        oReport.WriteToFile("ColourGray", oDevices.GetFileVersion(sSystemDirectory & "\Gray.ax"))

        'YUVToRGB
        oReport.WriteToFile("YUVToRGB", oDevices.GetFileVersion(sSystemDirectory & "\YUVToRGB.ax"))

        'kswdmcap
        oReport.WriteToFile("kswdmcap", oDevices.GetFileVersion(sSystemDirectory & "\kswdmcap.ax"))

        'BayerToGray
        oReport.WriteToFile("BayerToGray", oDevices.GetFileVersion(sSystemDirectory & "\BayerToGray.ax"))

        'BayerToRGB
        oReport.WriteToFile("BayerToRGB", oDevices.GetFileVersion(sSystemDirectory & "\BayerToRGB.ax"))

        'VideoSource
        oReport.WriteToFile("VideoSource", oDevices.GetFileVersion(sSystemDirectory & "\MVVideoSourceControl.dll"))

        'ColorSpaceConverter
        oReport.WriteToFile("ColourSpace", oDevices.GetFileVersion(sSystemDirectory & "\ColorSpaceConverter.ax"))

        'MVExtendedVideoSourceControl
        oReport.WriteToFile("ExtendedVideo", oDevices.GetFileVersion(sSystemDirectory & "\MVExtendedVideoSourceControl.dll"))

        'MVVMRWrapper
        oReport.WriteToFile("VMRWrapper", oDevices.GetFileVersion(sSystemDirectory & "\MVVMRWrapper.dll"))

        'MVIOControls
        oReport.WriteToFile("IOControls", oDevices.GetFileVersion(sSystemDirectory & "\MVIOControls.dll"))

        'MVVMRWrapper
        oReport.WriteToFile("VMRWrapper", oDevices.GetFileVersion(sSystemDirectory & "\MVVMRWrapper.dll"))

        'MVTriggerSource
        oReport.WriteToFile("Trigger", oDevices.GetFileVersion(sSystemDirectory & "\MVTriggerSource.ax"))

        'Grabber
        oReport.WriteToFile("Grabber", oDevices.GetFileVersion(sSystemDirectory & "\Grabber.ax"))


        bar1.Text = "Checking Licence..."
        Application.DoEvents()

        'Licence
        oReport.WriteToFile(Nothing, Nothing)
        oReport.WriteToFile("SECTION - Licence", Nothing)
        oReport.WriteToFile(Nothing, Nothing)

        ' Each licence line shows only the last four characters from GetRegValue, or "Not
        ' Found"/"Error".
        oReport.WriteToFile("Smart", GetRegValue("SmartControl"))
        oReport.WriteToFile("Renderer", GetRegValue("ImageRenderer"))
        oReport.WriteToFile("Linear", GetRegValue("LinFilter"))
        oReport.WriteToFile("LookUp", GetRegValue("LookUpTable"))
        oReport.WriteToFile("Crop", GetRegValue("crop"))
        oReport.WriteToFile("FilterSDK", GetRegValue("FilterSDK"))
        oReport.WriteToFile("Gray", GetRegValue("Gray"))
        oReport.WriteToFile("Decoder", GetRegValue("BarcodeDecoderEx"))
        oReport.WriteToFile("Zoom", GetRegValue("Zoom"))
        oReport.WriteToFile("Grabber", GetRegValue("Grabber"))
        oReport.WriteToFile(Nothing, Nothing)

        bar1.Text = "Checking Application Directory..."
        Application.DoEvents()

        oReport.WriteToFile("SECTION - Application Directory", Nothing)
        oReport.WriteToFile(Nothing, Nothing)
        ' sPath is reused by the config directory section below, so its final value decides which
        ' config folder is listed.
        sPath = "\Brimerel\Brimerel VisionMate 96 V3"
        dAppDirectory = New DirectoryInfo(Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles) & sPath)
        If dAppDirectory.Exists Then
            ' Lists only the top-level files of the folder, each with the version returned by
            ' GetFileVersion.
            For Each fFile In dAppDirectory.GetFiles("*.*")
                oReport.WriteToFile(fFile.Name, oDevices.GetFileVersion(fFile.FullName))
            Next
        Else
            oReport.WriteToFile("Application directory for V3.x not found", Nothing)
            oReport.WriteToFile("", "")

            oReport.WriteToFile("Checking for V2.x directory", Nothing)
            oReport.WriteToFile("", "")

            ' Reassigns sPath, so when the V3 folder is absent the config section looks under this
            ' older folder even if it does not exist either.
            sPath = "\Brimerel\Brimerel SmartScan 96"
            Dim dAppDirectoryOld As New DirectoryInfo(Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles) & sPath)
            If dAppDirectoryOld.Exists Then
                For Each fFile In dAppDirectoryOld.GetFiles("*.*")
                    oReport.WriteToFile(fFile.Name, oDevices.GetFileVersion(fFile.FullName))
                Next

            End If
        End If
        oReport.WriteToFile(Nothing, Nothing)

        bar1.Text = "Checking Config Files..."
        Application.DoEvents()

        oReport.WriteToFile("SECTION - Config Directory", Nothing)
        oReport.WriteToFile(Nothing, Nothing)
        'Config
        dConfigDirectory = New DirectoryInfo((Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles)) & sPath & "\Config")
        If dConfigDirectory.Exists Then
            For Each fFile In dConfigDirectory.GetFiles("*.*")
                oReport.WriteToFile(fFile.Name, "")
            Next
        Else
            oReport.WriteToFile("Config Directory not found", Nothing)
        End If

        bar1.Text = "Checking Device Manager..."
        Application.DoEvents()

        oReport.WriteToFile(Nothing, Nothing)
        oReport.WriteToFile("SECTION - Device Manager", Nothing)
        oReport.WriteToFile(Nothing, Nothing)

        ' A False result stops the run here: the cursor and menu are restored, but the device
        ' sections, config file contents and the desktop copy are all skipped.
        bDevice = oDevices.GetDeviceManagerDevices
        If bDevice Then
            oReport.WriteToFile("Device Manager Entry Check", "Successful")
        Else
            oReport.WriteToFile("Device Manager Entry Check", "Failed")
            Cursor.Current = Cursors.Default
            mnuRunTest.Enabled = True
            Return
        End If

        oReport.WriteToFile(Nothing, Nothing)
        oReport.WriteToFile("SECTION - REQUIRED DEVICES", Nothing)
        ' Each call adds a block of four entries for one device name searched through cDevices.
        CheckDevice("DK2usb DESkey", "Dongle")
        CheckDevice("Generic USB Hub", "Scanner Hub")
        CheckDevice("ABS USB Camera Device (UK1000)", "Scanner Camera")
        CheckDevice("USB Serial Converter", "Sensor Board")
        CheckDevice("Enhanced", "USB 2.0 Bus")

        bar1.Text = "Checking All Devices..."
        Application.DoEvents()

        oReport.WriteToFile(Nothing, Nothing)
        oReport.WriteToFile("SECTION - ALL DEVICES", Nothing)
        ' Appends one entry per row of the device table from cDevices.
        ListAllDevices()


        bar1.Text = "Checking Config Files..."
        Application.DoEvents()

        oReport.WriteToFile(Nothing, Nothing)
        oReport.WriteToFile("SECTION - Config Files", Nothing)

        Dim readFile As StreamReader
        Dim readConfFile As StreamReader

        ' dAppDirectory is always the V3 directory, so config file contents are written only for a V3
        ' install, never from the V2 folder.
        If dAppDirectory.Exists Then
            ' Writes each top-level XML file's full text as a single label entry, framed by
            ' separators and a "Contents of config File" heading.
            For Each fFile In dAppDirectory.GetFiles("*.xml")
                readFile = New StreamReader(fFile.FullName)
                Dim FileText As String = readFile.ReadToEnd
                oReport.WriteToFile(Nothing, Nothing)
                oReport.WriteToFile("Contents of config File: " & fFile.Name, Nothing)
                oReport.WriteToFile(Nothing, Nothing)
                oReport.WriteToFile(FileText, Nothing)
                readFile.Close()
                readFile = Nothing
            Next

            ' Same as the XML loop but for .config files, so these follow all XML files in the
            ' report.
            For Each fFile In dAppDirectory.GetFiles("*.config")
                readConfFile = New StreamReader(fFile.FullName)
                Dim FileText As String = readConfFile.ReadToEnd
                oReport.WriteToFile(Nothing, Nothing)
                oReport.WriteToFile("Contents of config File: " & fFile.Name, Nothing)
                oReport.WriteToFile(Nothing, Nothing)
                oReport.WriteToFile(FileText, Nothing)
                readConfFile.Close()
                readConfFile = Nothing
            Next
        End If

        Cursor.Current = Cursors.Default
        bar1.Text = "Finished..."
        Application.DoEvents()

        ' Copies the finished report and returns the file name shown in the closing message.
        Dim sCopiedFile As String = oReport.CopyToDesktop
        mnuRunTest.Enabled = True
        MessageBox.Show("Finished... The output file (" & sCopiedFile & ") has been placed on your desktop", "Brimerel Helper", MessageBoxButtons.OK, MessageBoxIcon.Information)

    End Sub

    Private Sub mnuRackSensors_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    Private Sub FileToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FileToolStripMenuItem.Click

    End Sub

End Class
