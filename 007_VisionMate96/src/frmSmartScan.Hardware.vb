' Queries the Windows Plug and Play device list through WMI to see whether the camera, the USB
' serial converter, the dongle and a 1D scanner are present and report an OK status, and copies
' saved application settings onto the form's controls. GetHardwarePresent is the one probe;
' GetHardwareStatus packs its answers into a bit array for oStatus, CheckHardware turns them into
' a message and a title-bar marker, and Get1DScannerAvailable reduces them to one flag. The probe
' and CheckHardware share blhardwarecheckfailed: CheckHardware clears it first and the probe sets
' it when a WMI query throws. When a fault is found, both the status and check paths enable
' btnLoad and close the SteribarSensor port. GetSettings loads cMainSettings once and maps each
' field onto menus, combos, radio buttons and text boxes.
Imports System.Drawing.Printing
Imports System.Text
Imports Microsoft.Win32
Imports System.DateTime
Imports VisionMate_96.Module1
Imports System.Runtime.InteropServices
Imports System.Drawing.Drawing2D
Imports System.Collections
Imports System.Net.Sockets
Imports System.Reflection
Imports System.Management
Imports DalmeNo
Imports Microsoft.Data.Odbc


Partial Public Class frmSmartScan

    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' WithEvents lets Handles clauses in this class bind to these objects' events, and assigning a
    ''' new instance rebinds those handlers to it.
    ''' </summary>
    Private WithEvents oMeanCallback As cMeanCallback
    Private WithEvents SteribarSensor As DalmeNo.DalmeNo

    Public WithEvents oCallback As cCallback
    Private WithEvents oSoloCallback As cSingleTubeCallback
    Private WithEvents oTCPServer As cTCPServer
    Private WithEvents o1DCallback As c1DCallback
    Private WithEvents oQCCheck As cQuality
    Private WithEvents oQCComplete As cQCComplete

    Private Sub GetHardwareStatus()

        Dim blHardwarePresent() As Boolean

        Try

            ' Bit layout: 1 and 2 are camera missing and camera not OK, 3 and 4 the serial
            ' converter, 5 and 6 the dongle, and 0 is set when any of them is set; bit 7 is never
            ' written here.
            Dim pnp As New System.Collections.BitArray(8, False)

            blHardwarePresent = GetHardwarePresent("ABS USB Camera")
            ' Comparing a Boolean with 0 gives True only when the Boolean is False, so each bit is
            ' set for a fault. For example, a camera that is found but whose status is not OK
            ' gives {True, False}, so bit 1 is False and bit 2 is True.
            pnp(1) = blHardwarePresent(0) = 0
            pnp(2) = blHardwarePresent(1) = 0
            blHardwarePresent = GetHardwarePresent("USB Serial Converter")
            pnp(3) = blHardwarePresent(0) = 0
            pnp(4) = blHardwarePresent(1) = 0
            blHardwarePresent = GetHardwarePresent("DK2usb DESkey")
            pnp(5) = blHardwarePresent(0) = 0
            pnp(6) = blHardwarePresent(1) = 0
            ' The first fault sets bit 0 and leaves the loop at once, so the BitArray is not
            ' enumerated again after it has been changed.
            For Each strPNP As Boolean In pnp
                If strPNP Then
                    pnp(0) = True
                    btnLoad.Enabled = True      'disable only when everything is ready
                    SteribarSensor.ClosePort()
                    Exit For
                End If
            Next

            ' The full array is handed over even when no bit is set, so oStatus also receives the
            ' all-clear state.
            oStatus.SetHWStatus = pnp

        Catch ex As Exception
            Trace.TraceError(MethodBase.GetCurrentMethod.Name & Now.ToString & " " & "Error is: " & ex.ToString)


        End Try
    End Sub
    ''' <summary>
    ''' Returns True when any device is missing or not OK, so True means a fault. It also returns
    ''' True when a WMI query threw, because the probe then reports the device as absent. It returns
    ''' False only on a clean pass or when this method itself throws.
    ''' </summary>
    Private Function CheckHardware(Optional ByVal blSuppressMessage As Boolean = False) As Boolean
        Try
            ' Cleared before any probe runs, because GetHardwarePresent sets it to True when its
            ' query fails. Without this reset, an earlier failure would keep suppressing the
            ' message below.
            blhardwarecheckfailed = False
            Dim HD As ManagementObject
            Dim blHardwarePresent() As Boolean
            Dim sMsg As New StringBuilder
            CheckHardware = False

            sMsg.AppendLine()
            sMsg.AppendLine(" The following hardware errors were found:")
            sMsg.AppendLine()
            blHardwarePresent = GetHardwarePresent("ABS USB Camera")
            If blHardwarePresent(0) = 0 Then sMsg.AppendLine("     The CAMERA is not installed.") : CheckHardware = True
            If blHardwarePresent(1) = 0 Then sMsg.AppendLine("     The CAMERA is in an error state") : CheckHardware = True
            blHardwarePresent = GetHardwarePresent("USB Serial Converter")
            If blHardwarePresent(0) = 0 Then sMsg.AppendLine("     The USB SERIAL CONVERTER is not installed.") : CheckHardware = True
            If blHardwarePresent(1) = 0 Then sMsg.AppendLine("     The USB SERIAL CONVERTER is in an error  state") : CheckHardware = True
            blHardwarePresent = GetHardwarePresent("DK2usb DESkey")
            If blHardwarePresent(0) = 0 Then sMsg.AppendLine("     The DONGLE is not installed.") : CheckHardware = True
            If blHardwarePresent(1) = 0 Then sMsg.AppendLine("     The DONGLE is in an error  state") : CheckHardware = True


            sMsg.AppendLine()
            sMsg.AppendLine(" The Visionmate application must be shutdown and the hardware installed correctly before decoding!")
            If CheckHardware Then
                ' When the fault comes only from a failed WMI query, no message is shown and the
                ' title is left alone, but the method still returns True.
                If Not blhardwarecheckfailed Then
                    If Not blSuppressMessage Then
                        Dim oMessage As New frmMessage
                        oMessage.Label1.Text = sMsg.ToString
                        oMessage.TopMost = True
                        oMessage.Show()
                    End If
                    ' The marker itself contains "***", so this check stops the marker from being
                    ' appended twice over repeated checks.
                    If Not Me.Text.Contains("***") Then
                        Me.Text = Me.Text & "  ****Hardware Error****"
                    End If

                    btnLoad.Enabled = True      'disable only when everything is ready
                    SteribarSensor.ClosePort()

                End If
            Else
                    ' Clears the marker added above once a later check passes. Replace removes the
                    ' exact text, leading spaces included.
                    If Me.Text.Contains("***") Then
                        Me.Text = Me.Text.Replace("  ****Hardware Error****", String.Empty)
                    End If

            End If

            sMsg = Nothing
            GC.Collect()


        Catch ex As Exception
            Trace.TraceError(MethodBase.GetCurrentMethod.Name & Now.ToString & " " & "Error is: " & ex.ToString)
            CheckHardware = False
        End Try
    End Function
    Private Function Get1DScannerAvailable() As Boolean
        Try
            Dim blScanner As Boolean = True
            Dim blHardwarePresent() As Boolean

            ' Tries the current device name first and the older name only when the first is not
            ' found. The status bit therefore always belongs to whichever name was found, or to
            ' the second query when neither is found.
            blHardwarePresent = GetHardwarePresent(AB1860NAME)
            If blHardwarePresent(0) = 0 Then
                blHardwarePresent = GetHardwarePresent(AB1860NAMEOLD)
            End If

            If blHardwarePresent(0) = 0 Then blScanner = False
            If blHardwarePresent(1) = 0 Then blScanner = False
            Return blScanner

        Catch ex As Exception
            Trace.TraceError(MethodBase.GetCurrentMethod.Name & Now.ToString & " " & "Error is: " & ex.ToString)
            Get1DScannerAvailable = False
        End Try
    End Function
    ''' <summary>
    ''' Returns a two-element array: element 0 is True when any device's caption contains
    ''' sHardwareName, compared without regard to case, and element 1 is True when that device's
    ''' Status is "ok" in any case. On any exception it returns {False, False} and sets
    ''' blhardwarecheckfailed.
    ''' </summary>
    Private Function GetHardwarePresent(ByVal sHardwareName As String) As Boolean()
        Try
            Dim oPnPDevice As System.Management.ManagementObject = Nothing
            Dim oSearcher As System.Management.ManagementObjectSearcher = Nothing
            Dim sCaption As String = String.Empty
            Dim sStatus As String = String.Empty
            Dim iPos As Integer = -1
            Dim sresult As String = String.Empty
            Dim blHardwarePresent(1) As Boolean
            blHardwarePresent(0) = False
            blHardwarePresent(1) = False

            ' Each call runs a fresh query over every PnP entity, so the callers above issue one
            ' full device enumeration per device name.
            oSearcher = New System.Management.ManagementObjectSearcher("SELECT * From Win32_PnPEntity")

            For Each oPnPDevice In oSearcher.Get()

                sCaption = CType(oPnPDevice("Caption"), String)

                If InStr(sCaption, sHardwareName, CompareMethod.Text) > 0 Then
                    blHardwarePresent(0) = True
                    sStatus = CType(oPnPDevice("Status"), String)

                    ' The loop stops at the first matching caption whatever its status, so a later
                    ' matching device with an OK status is never examined. A matching device with
                    ' no Status value makes ToLower throw, which ends in the Catch.
                    If sStatus.ToLower <> "ok" Then
                        Exit For
                    Else
                        blHardwarePresent(1) = True
                        Exit For
                    End If
                End If
            Next
            Return (blHardwarePresent)

        Catch ex As Exception
            Trace.TraceError(MethodBase.GetCurrentMethod.Name & Now.ToString & " " & "Error is: " & ex.ToString)
            blhardwarecheckfailed = True
            Dim falseblHardwarePresent(1) As Boolean
            falseblHardwarePresent(0) = False
            falseblHardwarePresent(1) = False
            Return falseblHardwarePresent
        End Try

    End Function
    Private Sub GetSettings()

        Dim blWasLoaded As Boolean
        Dim oSettings As cMainSettings

        Try
            oSettings = New cMainSettings

            blWasLoaded = oSettings.LoadAppSettings

            With oSettings

                ' The remaining lines copy each stored setting onto its control. An exception at
                ' any point ends the copy there, and the controls after it keep their current
                ' values.
                cboNumFrames.Text = CStr(.iNumOfFrames)

                cboRackSize.Enabled = False
                cboRackSize.Text = .sRackSize
                cboRackSize.Enabled = True
                mnuStartMinimized.Checked = .blStartMinimized

                mnuOptionsBeep.Checked = .blBeepOnReadComplete
                mnuOptionsQC.Checked = .blEnableQCChecks
                mnuOptions1D.Checked = .blEnable1DScanner

                ' Only values 0 to 5 select a rack ID menu item. Any other stored value leaves the
                ' current rack ID method unchanged.
                Select Case .iRackIDMethod
                    Case 0
                        SetRackIDMethod(mnuRackIDBefore)
                    Case 1
                        SetRackIDMethod(mnuRackIDAfter)
                    Case 2
                        SetRackIDMethod(mnuRackIDDate)
                    Case 3
                        SetRackIDMethod(mnuRackIDTCPIP)
                    Case 4
                        SetRackIDMethod(mnuRackID1D)
                    Case 5
                        SetRackIDMethod(mnuRackIDFixed)
                End Select

                txtRackIDFixed.Text = .sRackIDFixed

                mnuExportCSV.Checked() = .blExportText
                mnuExportVMCSV.Checked = .blExportVM
                mnuExportXL.Checked() = .blExportXL
                mnuExportCOM.Checked = .blExportCOM
                mnuExportODBC.Checked = .blExportODBC
                mnuExportXML.Checked = .blExportXML

                numRows.Value = .iRackRows
                numCols.Value = .iRackCols

                ' A 1 by 1 rack means single-tube mode: the rack size selection is cleared,
                ' blSoloMode is set, and the button is relabelled to offer a switch back to rack
                ' mode. The row and column counts are still written to numRows and numCols first.
                If .iRackRows = 1 And .iRackCols = 1 Then
                    cboRackSize.SelectedIndex = -1
                    cboRackSize.Text = "Single Tube Mode"
                    blSoloMode = True
                    btnSingleTubeMode.Text = "Rack Mode"
                End If

                Select Case .iRackType
                    Case 0
                        radMatrix.Checked = True
                    Case 1
                        radAbgene.Checked = True
                    Case 2
                        radNunc.Checked = True
                    Case 3
                        radOther.Checked = True
                    Case 4
                        radRemp.Checked = True
                End Select

                mnuShowWrongOrientation.Checked = .blShowWrongOrientation

                txtNoTubeText.Text = .sNoTubeText
                txtNoReadText.Text = .sNoReadText

                mnuEnableAutoScan.Checked = .blEnableAutoScan
                mnuEnableAutoRackOrientation.Checked = .blEnableAutoOrientation
                chkExportFullRack.Checked = .blExportFullRack
                mnuExportCorrectOrientation.Checked = .blExportCorrectOrientation

                mnuEnableExpectedNoTubes.Checked = .blEnableExpectedTubes
                boxExpected.Visible = .blEnableExpectedTubes
                ' Only 24, 48 and 96 map to radio buttons. Any other count, 0 included, goes into
                ' the free-text box as a number, and no radio button is changed.
                If .iExpectedTubes = 24 Then
                    radExpected24.Checked = True
                ElseIf .iExpectedTubes = 48 Then
                    radExpected48.Checked = True
                ElseIf .iExpectedTubes = 96 Then
                    radExpected96.Checked = True
                Else
                    txtExpectedVariable.Text = .iExpectedTubes.ToString
                End If

                mnuOptionsViewTCPIP.Checked = .blShowTCPIP
                mnuExportEnableTCPIP.Checked = .blEnableTCPIP
                mnuLogInAdmin.Checked = .blAutoLoginAdmin
                mnuLogInUser.Checked = .blAutoLoginUser

                mnuA1TopLeft.Checked = .blA1TopLeft
                ' The two A1 corner menu items are derived from a single flag, so exactly one of
                ' them is checked.
                mnuA1BottomRight.Checked = Not .blA1TopLeft

                mnuEnableActiveX.Checked = .blEnableRemotingServer

                sCurrentArchive = .sCurrentArchive
                ' An empty archive name leaves the menu caption as it was. A Nothing value would
                ' throw at Length and skip the auto-archive setting after it.
                If sCurrentArchive.Length > 0 Then
                    mnuArchive.Text = "Current Archive: " & .sCurrentArchive
                End If
                mnuAutoArchive.Checked = .blAutoArchive

            End With

            oSettings = Nothing
            GC.Collect()
        Catch ex As Exception
            Trace.TraceError(MethodBase.GetCurrentMethod.Name & Now.ToString & " " & "Error is: " & ex.ToString)
        End Try

    End Sub

End Class
