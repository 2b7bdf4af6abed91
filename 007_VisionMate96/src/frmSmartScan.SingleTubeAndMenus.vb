' Drives single-tube decoding, the scan start and stop paths, TCP request polling and several
' option menus for the scanner form. When capture starts, the decoder filter is given one of three
' callback objects: solo, means or rack. The solo callback stores each code and sets blFinished,
' and ShowSoloResults later decides from the decode mode whether that code is shown, beeped and
' exported. SetDecodingMode switches between rack and single-tube layouts, saving the rack-size
' index so it can be restored. Handlers for TCP requests, menus, logout and tab restore share
' form-level flags such as blScanning, blAdmin and the blTCP request flags.
Imports System.IO
Imports ElvoNo
Imports MVVideoSourceControl
Imports SteribarDecoder
Imports System.Data.Odbc
Imports System.management
Imports System.Math
Imports GemBox
Imports GemBox.Spreadsheet
Imports System.globalization
Imports DalmeNo
Imports System.Threading
Imports System.Runtime.Remoting


Partial Public Class frmSmartScan
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs when video capture starts. It fetches the filter named "Decoder" from the filter graph,
    ''' sets its enable flags, and attaches the callback for the current mode: blSoloMode takes
    ''' priority over blGettingMeans, and rack scanning is the fallback. blFinished is cleared and
    ''' timFinished enabled so that a callback setting blFinished can end the run.
    ''' </summary>
    Private Sub mvSmart_Started(ByVal sender As Object, ByVal e As System.EventArgs) Handles mvSmart.Started
        Dim oDecoder As CSteribarDecoder
        Dim iFilterGraph As IMVSCFilterGraph

        Try

#If DEBUG Then
            Console.WriteLine("START CAPTURE")
#End If
            pHide.Visible = False
            blFinished = False
            'enable auto stop
            timFinished.Enabled = True

            iFilterGraph = mvSmart.GetOcx
            oDecoder = CType(iFilterGraph.GetFilter("Decoder"), CSteribarDecoder)

            With oDecoder
                'stand-alone decoder (no sequence reference or FCFServer reference)
                .Enable(0, False)
                .Enable(0, True)        'allow multiple identical codes
                .Enable(1, False)       'no log
                .Enable(2, False)       'no display messages
                .Enable(3, False)       'No FCFServer import port

                'check which scanning function this is being called for
                If blSoloMode Then

                    .SetInterface(oSoloCallback)

                ElseIf blGettingMeans Then

                    oMeanCallback.Initialise()
                    .SetInterface(oMeanCallback)

                Else

                    ' The rack callback is initialised with True only when the rack definition's
                    ' Nunc flag is set and it expects exactly 48 codes; every other rack gets
                    ' False.
                    If oRackDef.Nunc And oRackDef.NumOfCodes = 48 Then
                        oCallback.Initialise(True)
                    Else
                        oCallback.Initialise(False)
                    End If

                    .SetInterface(oCallback)
                    ' The start tick is recorded only for rack scans, so solo and means runs leave
                    ' iTickStart holding its previous value.
                    iTickStart = Environment.TickCount

                End If
            End With

            ' The local references are released before GC.Collect so the decoder and filter graph
            ' wrappers are no longer held by this method.
            oDecoder = Nothing
            iFilterGraph = Nothing

            GC.Collect()

            If blSoloMode Then
                LogMessage("Solo Mode Started")
            End If
            timLinear.Interval = 200
            ' timLinear runs for solo and rack scans but not while means are gathered; timWobble
            ' runs only for rack scans.
            timLinear.Enabled = (blGettingMeans = False)

            timWobble.Interval = 200
            timWobble.Enabled = (blGettingMeans = False) And (blSoloMode = False)

            LogMessage("Decode Started")

        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodBase.GetCurrentMethod.Name & Now.ToString & " Error is: " & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Solo callback: keeps only the newest code and flags the run as finished. The code is
    ''' displayed or exported later by ShowSoloResults, not here.
    ''' </summary>
    Private Sub oSoloCallback_NewCode(ByVal sCodeString As String) Handles oSoloCallback.NewCode
        Try
            sSoloCode = sCodeString
            blFinished = True
        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodBase.GetCurrentMethod.Name & Now.ToString & " Error is: " & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Decides whether the latest solo code is shown and exported, based on oSingleTube.DecodeMode.
    ''' "Standard Decode" exports a new code at once. A repeated code is exported again only once
    ''' timSingleDecode has fired: for example, code A is exported, a second A starts the 2000 ms
    ''' timer, and the first A decoded after the tick is exported and clears the flag. "Different
    ''' Decode" exports only on a change, and "Every Decode" exports every call. An unrecognised
    ''' mode exports nothing.
    ''' </summary>
    Private Sub ShowSoloResults()
        Dim blExport As Boolean = False

        Try
            Select Case oSingleTube.DecodeMode
                Case "Standard Decode"
                    'only add new tube code if different from last
                    If sSingleLastCode <> sSoloCode Then
                        sSingleLastCode = sSoloCode
                        blSingleTimeOut = False
                        timSingleDecode.Enabled = False
                        blExport = True
                    Else
                        'check if timeout has occurred
                        If blSingleTimeOut Then
                            timSingleDecode.Enabled = False
                            blSingleTimeOut = False
                            blExport = True
                        Else
                            ' The timer is started only if it is not already running, so repeated
                            ' identical codes do not keep pushing the timeout back.
                            If (timSingleDecode.Enabled = False) Then
                                'start new timeout timer
                                timSingleDecode.Interval = 2000
                                timSingleDecode.Enabled = True
                            End If
                        End If
                    End If

                Case "Different Decode"
                    'only export tube code if different from last
                    If sSoloCode <> sSingleLastCode Then
                        sSingleLastCode = sSoloCode
                        blExport = True
                    End If

                Case "Every Decode"
                    blExport = True

            End Select

            If blExport Then
                'display result
                Show1DCode(sSoloCode)
                Microsoft.VisualBasic.Beep()
                ' The code is always displayed and beeped when chosen; sending it on is a separate
                ' opt-in.
                If oSingleTube.EnableExport Then
                    'export result
                    oSingleTube.SendCode(sSoloCode)
                End If
            End If

        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodBase.GetCurrentMethod.Name & Now.ToString & " Error is: " & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Scales the label font so the code fills lblSoloCode without overflowing. The text is
    ''' measured in the current font, and the smaller of the width and height ratios is applied. For
    ''' example, a 300x60 label and text measuring 150x20 give ratios 2 and 3, so a 10 pt font
    ''' becomes 20 pt. Because the previous call's font is the starting point, the size adjusts
    ''' relative to the last code shown.
    ''' </summary>
    Private Sub Show1DCode(ByVal s1DCode As String)
        Dim fRack As System.Drawing.Font
        Dim g As System.Drawing.Graphics
        Dim rf As System.Drawing.SizeF
        Dim sngFontSize As Single
        Dim sngHFontSize As Single
        Dim sngVFontSize As Single

        Try
            ' An empty code leaves the label and its font unchanged.
            If s1DCode.Length = 0 Then Exit Sub
            g = lblSoloCode.CreateGraphics()
            rf = g.MeasureString(s1DCode, lblSoloCode.Font)
            g.Dispose()

            sngHFontSize = lblSoloCode.Width / rf.Width
            sngVFontSize = lblSoloCode.Height / rf.Height

            If sngHFontSize > sngVFontSize Then
                sngFontSize = sngVFontSize
            Else
                sngFontSize = sngHFontSize
            End If

            fRack = lblSoloCode.Font
            Dim newfontsize As Single = fRack.SizeInPoints * sngFontSize

            ' Very short or wide labels could drive the scale factor low, so the size is floored
            ' at 12 points.
            If newfontsize < 12 Then newfontsize = 12

            lblSoloCode.Font = New System.Drawing.Font(fRack.Name, newfontsize)
            lblSoloCode.SuspendLayout()

            lblSoloCode.Text = s1DCode

            lblSoloCode.ResumeLayout()

        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodBase.GetCurrentMethod.Name & Now.ToString & " Error is: " & ex.ToString)
        End Try

        fRack = Nothing
        rf = Nothing

        GC.Collect()
    End Sub

    ''' <summary>
    ''' Switches the form between rack and single-tube decoding according to iChangeDecodeMode: 1
    ''' enters single-tube mode and any other value returns to rack mode. When called from a non-UI
    ''' thread it re-invokes itself on the UI thread, because it touches many controls.
    ''' </summary>
    Private Sub SetDecodingMode()
        Try
            If InvokeRequired Then
                Invoke(New System.Windows.Forms.MethodInvoker(AddressOf SetDecodingMode))
            Else
                If iChangeDecodeMode = 1 Then
                    'going into changing decode mode from rack to single tube - disable other rack items

                    'disable rack stuff
                    numRows.Enabled = False
                    numCols.Enabled = False

                    radAbgene.Enabled = False
                    radMatrix.Enabled = False
                    radNunc.Enabled = False
                    radOther.Enabled = False

                    lblNumOfCodes.Text = 1

                    numRows.Value = 1
                    numCols.Value = 1

                    'show panel
                    panSolo.Visible = True

                    'clear rack ID label
                    lblRackID.Text = String.Empty
                    'load solo camera filter settings
                    oCamConfigCurrent = oCamConfigSolo
                    With oCamConfigCurrent
                        ' An Exposure of -1 in the solo camera settings is replaced with the
                        ' default exposure and gain below before the settings are shown.
                        If .Exposure = -1 Then
                            .Exposure = 40000
                            .Gain = 20500
                        End If
                    End With
                    'show camera settings
                    pgCamConfig.SelectedObject = oCamConfigCurrent
                    'show expected tubes
                    txtExpectedVariable.Text = 1
                    radExpectedVariable.Checked = True
                    'set last rack type and combo on 1 tube
                    iLastRackType = cboRackSize.SelectedIndex
                    cboRackSize.Text = "Single Tube"
                    cboRackSize.Enabled = False

                    'if rack is detected on the steribar, ask to remove it
                    If blRackSensed Then
                        'show dialog to remove rack
                        fRemoveRack = New fRackOnScanner
                        fRemoveRack.StartPosition = FormStartPosition.CenterParent
                        fRemoveRack.ShowDialog()

                    End If

                    'reload tray map to update rack decode map
                    LoadRack()
                    'change button text for reverse
                    btnSingleTubeMode.Text = "Rack Mode"

                Else
                    'going back from single tube mode to rack mode - reactivate rack controls

                    If oRackDef.Abgene Then
                        radAbgene_CheckedChanged(Nothing, Nothing)
                    ElseIf oRackDef.Matrix Then
                        radMatrix_CheckedChanged(Nothing, Nothing)
                    ElseIf oRackDef.Nunc Then
                        radNunc_CheckedChanged(Nothing, Nothing)
                    ElseIf oRackDef.Other Then
                        radOther_CheckedChanged(Nothing, Nothing)
                    ElseIf oRackDef.Remp Then
                        radRemp_CheckedChanged(Nothing, Nothing)
                    End If

                    cboRackSize.SelectedIndex = iLastRackType
                    ' The handler is called explicitly, since assigning an unchanged index does
                    ' not raise SelectedIndexChanged.
                    cboRackSize_SelectedIndexChanged(Nothing, Nothing)
                    cboRackSize.Enabled = True

                    'reload rack to update rack decode map
                    LoadRack()
                    'change button text for reverse
                    btnSingleTubeMode.Text = "Single Tube Mode"

                    pHide.Visible = True

                    ' set rack lights off - in case the video source control doesnt find the filter graph again
                    SteribarSensor.Lights(False)

                End If

            End If  'invoke
        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodBase.GetCurrentMethod.Name & Now.ToString & " Error is: " & ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' The button's caption serves as the mode state: SetDecodingMode swaps the caption, so each
    ''' click toggles between the two modes.
    ''' </summary>
    Private Sub btnSingleTubeMode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSingleTubeMode.Click
        Try
            If btnSingleTubeMode.Text = "Single Tube Mode" Then
                iChangeDecodeMode = 1
            Else
                iChangeDecodeMode = 0
            End If

            SetDecodingMode()
        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodBase.GetCurrentMethod.Name & Now.ToString & " Error is: " & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Only admins can show or hide the single-tube configuration tab. For other users the menu's
    ''' check state still changes but the tab is untouched, and ShowTabs replays this handler after
    ''' a later login.
    ''' </summary>
    Private Sub mnuSingleTubeConfig_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuSingleTubeConfig.CheckStateChanged
        If blAdmin = False Then Exit Sub

        Try
            If mnuSingleTubeConfig.Checked Then
                'show Single Tube tab
                If tabExport.TabPages.IndexOf(tabSingleTube) = -1 Then
                    tabExport.TabPages.Add(tabSingleTube)
                    LogMessage("Showing Single Tube Mode Configuration page")
                End If
            Else
                'hide Single Tube tab
                If tabExport.TabPages.IndexOf(tabSingleTube) > -1 Then
                    tabExport.TabPages.Remove(tabSingleTube)
                    LogMessage("Closing Single Tube Mode Configuration page")
                End If

            End If
        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodBase.GetCurrentMethod.Name & Now.ToString & " Error is: " & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' One-shot timeout: it disables itself after setting the flag, and ShowSoloResults restarts it
    ''' when needed.
    ''' </summary>
    Private Sub timSingleDecode_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timSingleDecode.Tick
        'single timeout timer on repeated tubes for single tube mode - just set blSingleTimeOut

        blSingleTimeOut = True
        timSingleDecode.Enabled = False
    End Sub

    ''' <summary>
    ''' Only timWobble is stopped here; pHide covers the video area again until the next start hides
    ''' it.
    ''' </summary>
    Private Sub mvSmart_Stopped(ByVal sender As Object, ByVal e As System.EventArgs) Handles mvSmart.Stopped
        pHide.Visible = True
        timWobble.Enabled = False

#If DEBUG Then
        Console.WriteLine("STOP CAPTURE")
#End If
    End Sub

    ''' <summary>
    ''' Polls request flags and serves each request on the UI thread. Each flag is cleared before it
    ''' is acted on, so one request is handled once even if it fails. Several flags set between
    ''' ticks are all handled in a single tick, in the order start, get data, hardware status,
    ''' reset.
    ''' </summary>
    Private Sub timTCP_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timTCP.Tick
        '
        ' timTCP ticks to see if TCP control or get data are requested
        '

        Try
            If blTCPStart Then
                blTCPStart = False
                '
                ' start request from TCP
                '
                If blScanning = False Then
                    blScanning = True
                    mnuStartScan.Enabled = False

                    ' The rack is loaded only if the Load button is still enabled, meaning it has
                    ' not been loaded yet. Disabling the button and menu stops a second load.
                    If btnLoad.Enabled Then
                        SteribarSensor.OpenPort()
                        btnLoad.Enabled = False
                        mnuSystemLoad.Enabled = False
                        ShowStatus("Loading rack")
                        LoadRack()
                    End If

                    ResetDecoder()
                    StartScan()
                End If
            End If

            If blTCPGetData Then
                blTCPGetData = False
                '
                ' get data request from TCP
                '
                oTCPSettings.RackID = lblRackID.Text
                ' The current rack ID and rack data are copied into the shared settings object
                ' before SendRack, which sends from those settings.
                oTCPSettings.RackData = aRack
                oTCPServer.SendRack()

            End If

            If blTCPGetHWStatus Then
                blTCPGetHWStatus = False
                '
                ' get hardware status request from TCP
                '
                GetHardwareStatus()
                oTCPServer.SendHWStatus()
            End If

            If blTCPReset Then
                blTCPReset = False
                '
                ' reset request from TCP
                '
                blScanning = False
                ' Reset clears blScanning and reloads the configuration; the result decides
                ' whether the unit reports itself as initialised.
                Dim blInitOK As Boolean = LoadConfig()


                ' The status flags are reset so the next status request reports an idle unit,
                ' initialised when the configuration loaded.
                oStatus.isInitialised = blInitOK
                oStatus.isScanning = False
                oStatus.DataSent = False
                oStatus.DataReady = False
                oStatus.isComplete = False

            End If
        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodBase.GetCurrentMethod.Name & Now.ToString & " Error is: " & ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Keeps the overlay pictures and warnings placed when the panel resizes: one picture at
    ''' top-left, one at bottom-right, and both warning labels centred. For example, an 800-wide
    ''' panel and a 200-wide label give a left edge of 300.
    ''' </summary>
    Private Sub pHide_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles pHide.Resize
        Try
            picBrimerel.Top = 0
            picBrimerel.Left = 0

            picSmartScan.Left = pHide.Width - picSmartScan.Width
            picSmartScan.Top = pHide.Height - picSmartScan.Height

            lblWarnOrientation.Left = pHide.Width / 2 - lblWarnOrientation.Width / 2
            lblWarnOrientation.Top = pHide.Height / 2 - lblWarnOrientation.Height / 2

            lblWarnMouseHoles.Left = pHide.Width / 2 - lblWarnMouseHoles.Width / 2
            lblWarnMouseHoles.Top = pHide.Height / 2 - lblWarnMouseHoles.Height / 2
        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodBase.GetCurrentMethod.Name & Now.ToString & " Error is: " & ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' The pictures follow the panel's visibility, but the orientation warning depends only on the
    ''' auto-orientation menu, being shown whenever that option is off.
    ''' </summary>
    Private Sub pHide_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles pHide.VisibleChanged
        picSmartScan.Visible = pHide.Visible
        picBrimerel.Visible = pHide.Visible
        lblWarnOrientation.Visible = Not (mnuEnableAutoRackOrientation.Checked)
    End Sub

    ''' <summary>
    ''' Appends the message to a daily file named yyyyMMdd.log in sLogsFolder, creating the folder
    ''' first if needed. No line break is added, so callers must include their own. The name begins
    ''' with a backslash, so sLogsFolder is expected to have no trailing separator.
    ''' </summary>
    Private Sub SaveLog(ByVal sMessage As String)
        '
        '   used to create a log folder and a daily log file and append a message to it
        '
        Dim Log As FileStream
        Dim Folder As DirectoryInfo
        Dim Writer As StreamWriter
        Dim sName As String
        Dim sFolder As String

        Try
            sName = "\" & Now.Date.ToString("yyyyMMdd") & ".log"
            sFolder = sLogsFolder
            Folder = New DirectoryInfo(sFolder)
            If Not Folder.Exists Then
                CreateFolder(sFolder)
            End If

            ' Opening in append mode keeps earlier messages from the same day.
            Writer = New StreamWriter(sFolder & sName, True)
            Writer.Write(sMessage)
            Writer.Flush()
            Writer.Close()

            Writer = Nothing
            Folder = Nothing

            GC.Collect()
        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodBase.GetCurrentMethod.Name & Now.ToString & " Error is: " & ex.ToString)
        End Try
    End Sub

    Private Sub btnSoloCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSoloCopy.Click
        Try
            Clipboard.SetText(lblSoloCode.Text)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub lblSoloCode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblSoloCode.Click

    End Sub

    ''' <summary>
    ''' Manual scan start. A True result from CheckHardware aborts it. Otherwise it follows the same
    ''' load, reset and start order as a TCP start request.
    ''' </summary>
    Private Sub mnuStartScan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuStartScan.Click
        Dim blRackSensed As Boolean

        Try
            blRackSensed = CheckHardware(False)
            If blRackSensed Then Exit Sub

            mnuStartScan.Enabled = False

            ' The rack is loaded only once, while the Load button is still enabled; the button and
            ' menu are then disabled to block another load.
            If btnLoad.Enabled Then
                SteribarSensor.OpenPort()
                SteribarSensor.OpenPort()
                btnLoad.Enabled = False
                mnuSystemLoad.Enabled = False
                ShowStatus("Loading rack")
                LoadRack()
            End If

            ResetDecoder()
            StartScan()


        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodBase.GetCurrentMethod.Name & Now.ToString & " Error is: " & ex.ToString)
        End Try

    End Sub
    ''' <summary>
    ''' Manual start is offered only while auto-scan is off.
    ''' </summary>
    Private Sub mnuEnableAutoScan_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuEnableAutoScan.CheckStateChanged
        mnuStartScan.Enabled = Not mnuEnableAutoScan.Checked
    End Sub

    ''' <summary>
    ''' Each rack ID menu item routes through SetRackIDMethod, which makes the choices mutually
    ''' exclusive like radio buttons.
    ''' </summary>
    Private Sub mnuRackIDBefore_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuRackIDBefore.Click
        Try
            SetRackIDMethod(sender)
        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodBase.GetCurrentMethod.Name & Now.ToString & " Error is: " & ex.ToString)
        End Try
    End Sub

    Private Sub mnuRackIDDate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuRackIDDate.Click
        Try
            SetRackIDMethod(sender)
        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodBase.GetCurrentMethod.Name & Now.ToString & " Error is: " & ex.ToString)
        End Try
    End Sub

    Private Sub mnuRackIDAfter_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuRackIDAfter.Click
        Try
            SetRackIDMethod(sender)
        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodBase.GetCurrentMethod.Name & Now.ToString & " Error is: " & ex.ToString)
        End Try
    End Sub

    Private Sub mnuRackID1D_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuRackID1D.Click
        Try
            SetRackIDMethod(sender)
        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodBase.GetCurrentMethod.Name & Now.ToString & " Error is: " & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' The fixed-ID text box follows the check state, so it also hides when SetRackIDMethod clears
    ''' this item.
    ''' </summary>
    Private Sub mnuRackIDFixed_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuRackIDFixed.CheckedChanged
        Try
            txtRackIDFixed.Visible = mnuRackIDFixed.Checked
        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodBase.GetCurrentMethod.Name & Now.ToString & " Error is: " & ex.ToString)
        End Try
    End Sub

    Private Sub mnuRackIDFixed_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuRackIDFixed.Click
        Try
            SetRackIDMethod(sender)
        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodBase.GetCurrentMethod.Name & Now.ToString & " Error is: " & ex.ToString)
        End Try
    End Sub

    Private Sub mnuRackIDTCPIP_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuRackIDTCPIP.Click
        Try
            SetRackIDMethod(sender)
        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodBase.GetCurrentMethod.Name & Now.ToString & " Error is: " & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Unchecks every rack ID method and then checks the chosen item, so exactly one stays checked.
    ''' The sender is passed in as the item, so only menu items should be routed here.
    ''' </summary>
    Private Sub SetRackIDMethod(ByVal mnuRack As System.Windows.Forms.ToolStripMenuItem)
        Try
            mnuRackIDAfter.Checked = False
            mnuRackIDBefore.Checked = False
            mnuRackIDDate.Checked = False
            mnuRackID1D.Checked = False
            mnuRackIDFixed.Checked = False
            mnuRackIDTCPIP.Checked = False

            mnuRack.Checked = True

            ' Choosing the 1D rack ID method also turns on the 1D option.
            If mnuRackID1D.Checked Then
                mnuOptions1D.Checked = True
            End If

        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodBase.GetCurrentMethod.Name & Now.ToString & " Error is: " & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Shows the expected-tubes box and copies the selected preset, or the variable text, into
    ''' lblExpectedTubes. When disabled, the label falls back to the rack's number of codes.
    ''' </summary>
    Private Sub mnuEnableExpectedNoTubes_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuEnableExpectedNoTubes.CheckStateChanged
        boxExpected.Visible = mnuEnableExpectedNoTubes.Checked
        If mnuEnableExpectedNoTubes.Checked Then
            If radExpected24.Checked Then
                lblExpectedTubes.Text = "24"
            ElseIf radExpected48.Checked Then
                lblExpectedTubes.Text = "48"
            ElseIf radExpected96.Checked Then
                lblExpectedTubes.Text = "96"
            ElseIf radExpectedVariable.Checked Then
                lblExpectedTubes.Text = txtExpectedVariable.Text
            End If
        Else
            lblExpectedTubes.Text = lblNumOfCodes.Text
        End If
    End Sub
    ''' <summary>
    ''' Empty text is ignored so the box can be cleared while typing. Non-numeric text is reverted
    ''' to the current label value, and a numeric value updates the label only while the variable
    ''' option is selected.
    ''' </summary>
    Private Sub txtExpectedVariable_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtExpectedVariable.TextChanged
        Try
            If txtExpectedVariable.Text.Length >= 1 Then
                If Not (IsNumeric(txtExpectedVariable.Text)) Then
                    MessageBox.Show("Number of expected tubes must be numeric!", "VisionMate", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    txtExpectedVariable.Text = lblExpectedTubes.Text
                Else
                    If radExpectedVariable.Checked Then lblExpectedTubes.Text = txtExpectedVariable.Text
                End If
            End If
        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodBase.GetCurrentMethod.Name & Now.ToString & " Error is: " & ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' These preset handlers run on both check and uncheck and write their value without testing
    ''' Checked.
    ''' </summary>
    Private Sub radExpected96_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radExpected96.CheckedChanged
        Try
            lblExpectedTubes.Text = 96
        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodBase.GetCurrentMethod.Name & Now.ToString & " Error is: " & ex.ToString)
        End Try
    End Sub

    Private Sub radExpected48_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radExpected48.CheckedChanged
        Try
            lblExpectedTubes.Text = 48
        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodBase.GetCurrentMethod.Name & Now.ToString & " Error is: " & ex.ToString)
        End Try
    End Sub

    Private Sub radExpected24_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radExpected24.CheckedChanged
        Try
            lblExpectedTubes.Text = 24
        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodBase.GetCurrentMethod.Name & Now.ToString & " Error is: " & ex.ToString)
        End Try
    End Sub

    Private Sub radExpectedVariable_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radExpectedVariable.CheckedChanged
        Try
            lblExpectedTubes.Text = txtExpectedVariable.Text
        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodBase.GetCurrentMethod.Name & Now.ToString & " Error is: " & ex.ToString)
        End Try
    End Sub


    ''' <summary>
    ''' Logging out drops admin rights and updates the menus before the tabs are removed, so
    ''' admin-only pages cannot be reopened in between.
    ''' </summary>
    Private Sub mnuLogOut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuLogOut.Click
        Dim blOK As Boolean
        Dim oTab As TabPage

        Try
            blAdmin = False
            ShowMenus()
            blLoggedIn = False

            'remove all tabs except for results for a new login
            tabExport.SuspendLayout()
            ' The pages are copied to an array first, because removing them while enumerating the
            ' live collection would fail; only the page named "tabResults" is kept.
            For Each oTab In tabExport.TabPages.Cast(Of TabPage).ToArray
                If oTab.Name <> "tabResults" Then tabExport.TabPages.Remove(oTab)
            Next
            tabExport.ResumeLayout()

            'force log out
            blOK = ShowLogin(False)

            ' The tabs are restored only after a successful login; otherwise the form stays with
            ' just the results tab.
            If blOK Then
                ShowTabs()
                blLoggedIn = True
            End If
        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodBase.GetCurrentMethod.Name & Now.ToString & " Error is: " & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Re-adds tabs after login by replaying each checked menu's handler with Nothing arguments.
    ''' Handlers that check blAdmin, such as the single-tube configuration one, add their page only
    ''' for admins.
    ''' </summary>
    Private Sub ShowTabs()
        '
        '   Manually show tabs after login that may have been slected previously
        '
        Try
            If mnuExportCSV.Checked Then mnuExportCSV_CheckStateChanged(Nothing, Nothing)
            If mnuExportCOM.Checked Then mnuExportCOM_CheckStateChanged(Nothing, Nothing)
            If mnuExportODBC.Checked Then mnuExportODBC_CheckStateChanged(Nothing, Nothing)
            If mnuExportXL.Checked Then mnuExportXL_CheckStateChanged(Nothing, Nothing)
            If mnuExportXML.Checked Then mnuExportXML_CheckStateChanged(Nothing, Nothing)
            If mnuSingleTubeConfig.Checked Then mnuSingleTubeConfig_CheckStateChanged(Nothing, Nothing)
            If mnuOptionsViewTCPIP.Checked Then mnuOptionsViewTCPIP_CheckStateChanged(Nothing, Nothing)
            If mnuViewUserConfig.Checked Then mnuViewUserConfig_CheckStateChanged(Nothing, Nothing)
            If mnuCameraConfig.Checked Then mnuCameraConfig_CheckStateChanged(Nothing, Nothing)
            If mnuOptionsQC.Checked Then mnuOptionsQC_CheckStateChanged(Nothing, Nothing)
            If mnuOptions1D.Checked Then mnuOptions1D_CheckedChanged(nothing, nothing)

        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodBase.GetCurrentMethod.Name & Now.ToString & " Error is: " & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Mirrors each status change into the notify icon's tooltip, prefixed with the application
    ''' name.
    ''' </summary>
    Private Sub lblStatus_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblStatus.TextChanged
        Try
            NotifyIcon1.Text = "Brimerel VisionMate: " & lblStatus.Text
        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodBase.GetCurrentMethod.Name & Now.ToString & " Error is: " & ex.ToString)
        End Try
    End Sub
End Class
