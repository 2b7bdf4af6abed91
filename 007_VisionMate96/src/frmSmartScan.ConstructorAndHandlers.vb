Imports System.IO
Imports System.Threading
Imports VisionMate_96.Module1

Partial Public Class frmSmartScan
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Creates the objects the form works with and wires its Load, FormClosing and GraphLoaded
    ''' handlers.
    ''' </summary>
    Public Sub New()
        InitializeComponent()

        SteribarSensor = New DalmeNo.DalmeNo
        oCallback = New cCallback
        oMeanCallback = New cMeanCallback
        oSoloCallback = New cSingleTubeCallback
        o1DCallback = New c1DCallback
        oUsers = New cUsers
        oODBC = New cODBCConnection
        o1DConfig = New c1DConfig
        oCamConfigAbgene96 = New cCameraConfig
        oCamConfigMatrix96 = New cCameraConfig
        oCamConfigMatrix96Glass = New cCameraConfig
        oCamConfigNunc96 = New cCameraConfig
        oCamConfigOther96 = New cCameraConfig
        oCamConfigRemp96 = New cCameraConfig
        oCamConfigAbgene48 = New cCameraConfig
        oCamConfigMatrix48 = New cCameraConfig
        oCamConfigNunc48 = New cCameraConfig
        oCamConfigOther48 = New cCameraConfig
        oCamConfigRemp48 = New cCameraConfig
        oCamConfigAbgene24 = New cCameraConfig
        oCamConfigMatrix24 = New cCameraConfig
        oCamConfigNunc24 = New cCameraConfig
        oCamConfigOther24 = New cCameraConfig
        oCamConfigRemp24 = New cCameraConfig
        oCamConfigSolo = New cCameraConfig
        oCSV = New cCSV
        oVMCSV = New cVMCSV
        oXL = New cXL
        oXML = New cXML
        oCOMPort = New cCOMPort
        oSingleTube = New cWedgeSingle
        oUpgradeInfo = New cUpgradeInfo
        oPerf1 = New System.Diagnostics.PerformanceCounter
        ReDim LinePen(1)

        AddHandler Me.Load, AddressOf LoadOnce
        AddHandler Me.FormClosing, AddressOf frmSmartScan_FormClosing
        AddHandler Me.GraphLoaded, AddressOf Me_Loaded
        ' Mono fails to remove a tab page that holds the focus (it moves the focus through the tab
        ' control, which still counts the removed page): the page's focus is dropped first.
        Dim oActive = GetType(ContainerControl).GetField("active_control", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        For Each oTabs As TabControl In {tabExport, TabControl1}
            Dim oContainer As ContainerControl = CType(oTabs.GetContainerControl(), ContainerControl)
            For Each oPage As TabPage In oTabs.TabPages
                AddHandler oPage.ParentChanged, Sub(sender, e) If oActive IsNot Nothing AndAlso oPage.Parent Is Nothing AndAlso oPage.Contains(oContainer.ActiveControl) Then oActive.SetValue(oContainer, Nothing)
            Next
        Next
    End Sub

    ''' <summary>
    ''' frmSmartScan_Load, once: Mono raises Load again when the window is re-created, as it is when the
    ''' program starts minimized and leaves the taskbar.
    ''' </summary>
    Private Sub LoadOnce(ByVal sender As Object, ByVal e As EventArgs)
        RemoveHandler Me.Load, AddressOf LoadOnce
        frmSmartScan_Load(sender, e)
    End Sub

#Region "Camera graphs"

    ''' <summary>Loads the rack camera's graph (RackScanner.graph beside the program).</summary>
    Private Function LoadConfig() As Boolean
        Try
            Dim graph As ElvoNo.IMVSCFilterGraph2 = CType(mvSmart.GetOcx(), ElvoNo.IMVSCFilterGraph2)
            graph.LoadConfig(Application.StartupPath & "\RackScanner.graph")
            LogMessage("Scanner configuration loaded")
            RaiseEvent GraphLoaded()
            Return True
        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodBase.GetCurrentMethod.Name & Now.ToString & " Error is: " & ex.ToString)
            Return False
        End Try
    End Function

    ''' <summary>Loads the 1D reader's graph (RackID1D.graph beside the program).</summary>
    Private Sub LoadConfig1D()
        Try
            Dim graph As ElvoNo.IMVSCFilterGraph2 = CType(mv1D.GetOcx(), ElvoNo.IMVSCFilterGraph2)
            graph.LoadConfig(Application.StartupPath & "\RackID1D.graph")
            LogMessage("1D Scanner loaded")
        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodBase.GetCurrentMethod.Name & Now.ToString & " Error is: " & ex.ToString)
        End Try
    End Sub

    ''' <summary>Thread entry: runs the rack graph, on the UI thread that owns the camera control.</summary>
    Private Sub StartGraph()
        Try
            If Me.InvokeRequired Then
                Me.Invoke(New MethodInvoker(AddressOf StartGraph))
            Else
                CType(mvSmart.GetOcx(), ElvoNo.IMVSCFilterGraph2).Start()
            End If
        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodBase.GetCurrentMethod.Name & Now.ToString & " Error is: " & ex.ToString)
        End Try
    End Sub

    ''' <summary>Thread entry: stops the rack graph, on the UI thread that owns the camera control.</summary>
    Private Sub StopGraph()
        Try
            If Me.InvokeRequired Then
                Me.Invoke(New MethodInvoker(AddressOf StopGraph))
            Else
                CType(mvSmart.GetOcx(), ElvoNo.IMVSCFilterGraph2).Stop()
            End If
        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodBase.GetCurrentMethod.Name & Now.ToString & " Error is: " & ex.ToString)
        End Try
    End Sub

#End Region

#Region "Results"

    ''' <summary>
    ''' After the mean pass, each position without a code becomes No Tube when its measured
    ''' brightness is below the rack's mean brightness plus the Threshold Addition, and No Read
    ''' otherwise; the counts follow.
    ''' </summary>
    Private Function SortNoTubeNoReads() As Boolean
        Try
            Dim dThreshold As Double = 0
            For Each dValue As Double In aContrast
                dThreshold += dValue
            Next
            dThreshold = dThreshold / aContrast.Length + Val(txtThreshold.Text)
            iReads = 0
            iNoReads = 0
            iNoTubes = 0
            For iCol As Integer = 0 To aRack.GetUpperBound(0)
                For iRow As Integer = 0 To aRack.GetUpperBound(1)
                    If aRack(iCol, iRow) = "Empty" Then
                    ElseIf Not String.IsNullOrEmpty(aRack(iCol, iRow)) Then
                        iReads += 1
                    ElseIf aContrast(iCol, iRow) < dThreshold Then
                        aRack(iCol, iRow) = txtNoTubeText.Text
                        iNoTubes += 1
                    Else
                        aRack(iCol, iRow) = txtNoReadText.Text
                        iNoReads += 1
                    End If
                Next
            Next
            Return True
        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodBase.GetCurrentMethod.Name & Now.ToString & " Error is: " & ex.ToString)
            Return False
        End Try
    End Function

#End Region

#Region "Exports"

    ''' <summary>The file exports write on a thread of their own, as their SendRack ends its thread.</summary>
    Private Sub SaveCSV()
        With oCSV
            .RackID = lblRackID.Text
            .RackData = aRack
            .UserName = lblUserID.Text
            Dim oThread As New Thread(AddressOf .SendRack)
            oThread.Start()
        End With
        LogMessage("Rack exported to text file")
    End Sub

    Private Sub SaveVMCSV()
        With oVMCSV
            .RackID = lblRackID.Text
            .RackData = aRack
            Dim oThread As New Thread(AddressOf .SendRack)
            oThread.Start()
        End With
        LogMessage("Rack exported to VisionMate file")
    End Sub

    Private Sub SaveXL()
        With oXL
            .RackID = lblRackID.Text
            .RackData = aRack
            .UserName = lblUserID.Text
            .sNoTubeText = txtNoTubeText.Text
            .sNoReadText = txtNoReadText.Text
            .ScanExptdTubes = oRackDef.ExpectedTubes.ToString
            .ScanNumOfReads = iReads.ToString
            .ScanNoReads = iNoReads.ToString
            .ScanNoTubes = iNoTubes.ToString
            .ScanRackType = lblLoadedRack.Text
            .ScanDecodeTime = lbltickcount.Text
            Dim oThread As New Thread(AddressOf .SendRack)
            oThread.Start()
        End With
        LogMessage("Rack exported to Excel")
    End Sub

    Private Sub SaveODBC()
        oODBC.RackID = lblRackID.Text
        oODBC.RackData = aRack
        If oODBC.ConnectToDB() Then
            oODBC.SendRack()
            LogMessage("Rack exported to database")
        End If
    End Sub

    Private Sub SaveXML()
        Try
            oXML.RackID = lblRackID.Text
            oXML.RackData = aRack
            LogMessage("Rack exported to " & oXML.SendRack())
        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodBase.GetCurrentMethod.Name & Now.ToString & " Error is: " & ex.ToString)
        End Try
    End Sub

    Private Sub SaveCOM()
        Try
            oCOMPort.RackID = lblRackID.Text
            oCOMPort.RackData = aRack
            If oCOMPort.SendRack() Then LogMessage("Rack sent to " & oCOMPort.PortName)
        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodBase.GetCurrentMethod.Name & Now.ToString & " Error is: " & ex.ToString)
        End Try
    End Sub

#End Region

#Region "Settings and users"

    ''' <summary>The reverse of GetSettings: the menus and controls into MainSettings.config.</summary>
    Private Sub SaveSettings()
        Try
            Dim oSettings As New cMainSettings
            With oSettings
                .iNumOfFrames = CInt(Val(cboNumFrames.Text))
                .iRackSize = cboRackSize.SelectedIndex
                .sRackSize = cboRackSize.Text
                .blStartMinimized = mnuStartMinimized.Checked
                .blBeepOnReadComplete = mnuOptionsBeep.Checked
                .blEnableQCChecks = mnuOptionsQC.Checked
                .blEnable1DScanner = mnuOptions1D.Checked
                Dim aMethods() As ToolStripMenuItem = {mnuRackIDBefore, mnuRackIDAfter, mnuRackIDDate, mnuRackIDTCPIP, mnuRackID1D, mnuRackIDFixed}
                For iMethod As Integer = 0 To aMethods.Length - 1
                    If aMethods(iMethod).Checked Then .iRackIDMethod = iMethod
                Next
                .sRackIDFixed = txtRackIDFixed.Text
                .blExportText = mnuExportCSV.Checked
                .blExportVM = mnuExportVMCSV.Checked
                .blExportXL = mnuExportXL.Checked
                .blExportCOM = mnuExportCOM.Checked
                .blExportODBC = mnuExportODBC.Checked
                .blExportXML = mnuExportXML.Checked
                .iRackRows = CInt(numRows.Value)
                .iRackCols = CInt(numCols.Value)
                Dim aTypes() As RadioButton = {radMatrix, radAbgene, radNunc, radOther, radRemp}
                For iType As Integer = 0 To aTypes.Length - 1
                    If aTypes(iType).Checked Then .iRackType = iType
                Next
                .blShowWrongOrientation = mnuShowWrongOrientation.Checked
                .sNoTubeText = txtNoTubeText.Text
                .sNoReadText = txtNoReadText.Text
                .blEnableAutoScan = mnuEnableAutoScan.Checked
                .blEnableAutoOrientation = mnuEnableAutoRackOrientation.Checked
                .blExportFullRack = chkExportFullRack.Checked
                .blExportCorrectOrientation = mnuExportCorrectOrientation.Checked
                .blEnableExpectedTubes = mnuEnableExpectedNoTubes.Checked
                If radExpected24.Checked Then
                    .iExpectedTubes = 24
                ElseIf radExpected48.Checked Then
                    .iExpectedTubes = 48
                ElseIf radExpected96.Checked Then
                    .iExpectedTubes = 96
                Else
                    .iExpectedTubes = CInt(Val(txtExpectedVariable.Text))
                End If
                .blShowTCPIP = mnuOptionsViewTCPIP.Checked
                .blEnableTCPIP = mnuExportEnableTCPIP.Checked
                .blAutoLoginAdmin = mnuLogInAdmin.Checked
                .blAutoLoginUser = mnuLogInUser.Checked
                .blA1TopLeft = mnuA1TopLeft.Checked
                .blEnableRemotingServer = mnuEnableActiveX.Checked
                .sCurrentArchive = sCurrentArchive
                .blAutoArchive = mnuAutoArchive.Checked
                .SaveAppSettings()
            End With
        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodBase.GetCurrentMethod.Name & Now.ToString & " Error is: " & ex.ToString)
        End Try
    End Sub

    ''' <summary>Lists the users in cboUser, in the order of oUsers, which the login relies on.</summary>
    Private Sub updateusers()
        cboUser.Items.Clear()
        For iUser As Integer = 0 To oUsers.Count - 1
            cboUser.Items.Add(oUsers.sUserName(iUser))
        Next
    End Sub

    Private Sub mnuViewUserConfig_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuViewUserConfig.CheckStateChanged
        If blAdmin = False Then Exit Sub
        Try
            If mnuViewUserConfig.Checked = True Then
                If tabExport.TabPages.IndexOf(tabUsers) = -1 Then
                    tabExport.TabPages.Add(tabUsers)
                    LogMessage("Showing User Configuration page")
                End If
            Else
                If tabExport.TabPages.IndexOf(tabUsers) > -1 Then
                    tabExport.TabPages.Remove(tabUsers)
                    LogMessage("Closing User Configuration page")
                End If
            End If
        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodBase.GetCurrentMethod.Name & Now.ToString & " Error is: " & ex.ToString)
        End Try
    End Sub

#End Region

#Region "TCP/IP events"

    Private Sub oTCPServer_ClientConnected(ByVal sClientAddress As String) Handles oTCPServer.ClientConnected
        Try
            sTCPMessage = "Client connected from " & sClientAddress
            ShowTCP()
        Catch Ex As Exception
            Trace.TraceError(System.Reflection.MethodInfo.GetCurrentMethod.Name & Now.ToString & " Error is: " & Ex.ToString)
        End Try
    End Sub

    ''' <summary>Replies with the echo of the command followed by sValue.</summary>
    Private Sub SendTCPReply(ByVal sCommand As String, ByVal sValue As String)
        Dim sSend As String = String.Empty
        If oTCPSettings.EchoCommands Then sSend = sCommand
        oTCPServer.SendData(sSend & sValue)
    End Sub

    Private Sub oTCPServer_GotChangeDecoderMode(ByVal Mode As Integer) Handles oTCPServer.GotChangeDecoderMode
        Try
            sTCPMessage = "Command: Change decoding mode to " & Mode.ToString
            ShowTCP()
            SendTCPReply(oTCPSettings.cmdChangeDecoderMode, String.Empty)
            ' 1 is single tube mode; any other mode is rack mode.
            iChangeDecodeMode = Mode
            SetDecodingMode()
        Catch Ex As Exception
            Trace.TraceError(System.Reflection.MethodInfo.GetCurrentMethod.Name & Now.ToString & " Error is: " & Ex.ToString)
        End Try
    End Sub

    Private Sub oTCPServer_GotChangeProduct(ByVal sManufacturer As String, ByVal iNumRows As Integer, ByVal inumcols As Integer) Handles oTCPServer.GotChangeProduct
        Try
            sTCPMessage = "Command: Change product to " & sManufacturer & " " & iNumRows.ToString & " x " & inumcols.ToString
            ShowTCP()
            SendTCPReply(oTCPSettings.cmdChangeProduct, String.Empty)
            sIPManufacturer = sManufacturer
            iIPRows = iNumRows
            iIPCols = inumcols
            ChangeProductTCP()
        Catch Ex As Exception
            Trace.TraceError(System.Reflection.MethodInfo.GetCurrentMethod.Name & Now.ToString & " Error is: " & Ex.ToString)
        End Try
    End Sub

    ''' <summary>A (Abgene), M (Matrix), N or G (Nunc), O (Other), then the rows and columns, and the rack loaded.</summary>
    Private Sub ChangeProductTCP()
        Try
            If Me.InvokeRequired Then
                Me.Invoke(New MethodInvoker(AddressOf ChangeProductTCP))
            Else
                Select Case sIPManufacturer
                    Case "A"
                        radAbgene.Checked = True
                    Case "M"
                        radMatrix.Checked = True
                    Case "N", "G"
                        radNunc.Checked = True
                    Case "O"
                        radOther.Checked = True
                End Select
                numRows.Value = iIPRows
                numCols.Value = iIPCols
                NumOfCodesChanged()
                LoadRack()
            End If
        Catch Ex As Exception
            Trace.TraceError(System.Reflection.MethodInfo.GetCurrentMethod.Name & Now.ToString & " Error is: " & Ex.ToString)
        End Try
    End Sub

    Private Sub oTCPServer_GotEnableAutoScan(ByVal blEnable As Boolean) Handles oTCPServer.GotEnableAutoScan
        Try
            SendTCPReply(oTCPSettings.cmdEnableAutoScan, String.Empty)
            blIPEnableAutoScan = blEnable
            EnableAutoScanTCP()
        Catch Ex As Exception
            Trace.TraceError(System.Reflection.MethodInfo.GetCurrentMethod.Name & Now.ToString & " Error is: " & Ex.ToString)
        End Try
    End Sub

    Private Sub oTCPServer_GotEnableExpectedTubes(ByVal blEnable As Boolean) Handles oTCPServer.GotEnableExpectedTubes
        Try
            SendTCPReply(oTCPSettings.cmdEnableExpectedTubes, String.Empty)
            blIPEnableExpTubes = blEnable
            EnableExpectedTubesTCP()
        Catch Ex As Exception
            Trace.TraceError(System.Reflection.MethodInfo.GetCurrentMethod.Name & Now.ToString & " Error is: " & Ex.ToString)
        End Try
    End Sub

    Private Sub oTCPServer_GotExportData() Handles oTCPServer.GotExportData
        Try
            sTCPMessage = "Command: Export Data"
            ShowTCP()
            ' timTCP sends the rack's records; SendRack adds the echo itself.
            blTCPGetData = True
        Catch Ex As Exception
            Trace.TraceError(System.Reflection.MethodInfo.GetCurrentMethod.Name & Now.ToString & " Error is: " & Ex.ToString)
        End Try
    End Sub

    Private Sub oTCPServer_GotGetCurrentProduct() Handles oTCPServer.GotGetCurrentProduct
        Try
            sTCPMessage = "Command: Get Current Product"
            ShowTCP()
            SendTCPReply(oTCPSettings.cmdGetCurrentProduct, lblLoadedRack.Text)
        Catch Ex As Exception
            Trace.TraceError(System.Reflection.MethodInfo.GetCurrentMethod.Name & Now.ToString & " Error is: " & Ex.ToString)
        End Try
    End Sub

    Private Sub oTCPServer_GotGetDecodeTime() Handles oTCPServer.GotGetDecodeTime
        Try
            sTCPMessage = "Command: Get Decode Time"
            ShowTCP()
            SendTCPReply(oTCPSettings.cmdGetDecodeTime, lbltickcount.Text)
        Catch Ex As Exception
            Trace.TraceError(System.Reflection.MethodInfo.GetCurrentMethod.Name & Now.ToString & " Error is: " & Ex.ToString)
        End Try
    End Sub

    Private Sub oTCPServer_GotGetNoReads() Handles oTCPServer.GotGetNoReads
        Try
            sTCPMessage = "Command: Get Number of No Reads"
            ShowTCP()
            SendTCPReply(oTCPSettings.cmdGetNoReads, lblNoReads.Text)
        Catch Ex As Exception
            Trace.TraceError(System.Reflection.MethodInfo.GetCurrentMethod.Name & Now.ToString & " Error is: " & Ex.ToString)
        End Try
    End Sub

    Private Sub oTCPServer_GotGetNoTubes() Handles oTCPServer.GotGetNoTubes
        Try
            sTCPMessage = "Command: Get Number of No Tubes"
            ShowTCP()
            SendTCPReply(oTCPSettings.cmdGetNoTubes, lblNoTubes.Text)
        Catch Ex As Exception
            Trace.TraceError(System.Reflection.MethodInfo.GetCurrentMethod.Name & Now.ToString & " Error is: " & Ex.ToString)
        End Try
    End Sub

    ''' <summary>True when the rack is the right way round for the A1 setting.</summary>
    Private Sub oTCPServer_GotGetOrientation() Handles oTCPServer.GotGetOrientation
        Try
            sTCPMessage = "Command: Get Rack Orientation"
            ShowTCP()
            Dim blCorrect As Boolean = CBool(SteribarSensor.RackOrientation)
            If mnuA1BottomRight.Checked Then blCorrect = Not blCorrect
            SendTCPReply(oTCPSettings.cmdGetRackOrientation, blCorrect.ToString)
        Catch Ex As Exception
            Trace.TraceError(System.Reflection.MethodInfo.GetCurrentMethod.Name & Now.ToString & " Error is: " & Ex.ToString)
        End Try
    End Sub

#End Region

#Region "Users"

    Private Sub cboUser_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboUser.SelectedIndexChanged
        Try
            If cboUser.SelectedIndex < 0 Then Exit Sub
            radUserAdmin.Checked = oUsers.blLevel(cboUser.SelectedIndex)
            radUserStandard.Checked = Not radUserAdmin.Checked
        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodBase.GetCurrentMethod.Name & Now.ToString & " Error is: " & ex.ToString)
        End Try
    End Sub

    ''' <summary>Adds the user named in the box, with a password asked for and the level chosen.</summary>
    Private Sub btnUserAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUserAdd.Click
        Try
            Dim sName As String = cboUser.Text.Trim
            If sName.Length = 0 OrElse cboUser.FindStringExact(sName) >= 0 Then
                MessageBox.Show("Type the name of a new user in the box first.", "VisionMate", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
            Dim sPassword As String = InputBox("Please enter a password for " & sName, "New User")
            oUsers.Add(sName, sPassword, radUserAdmin.Checked)
            oUsers.Save()
            updateusers()
            cboUser.SelectedIndex = cboUser.FindStringExact(sName)
            LogMessage("User " & sName & " added")
        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodBase.GetCurrentMethod.Name & Now.ToString & " Error is: " & ex.ToString)
        End Try
    End Sub

    Private Sub btnUserRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUserRemove.Click
        Try
            Dim iIndex As Integer = cboUser.SelectedIndex
            If iIndex < 0 Then Exit Sub
            Dim sName As String = oUsers.sUserName(iIndex)
            oUsers.Remove(iIndex)
            oUsers.Save()
            updateusers()
            LogMessage("User " & sName & " removed")
        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodBase.GetCurrentMethod.Name & Now.ToString & " Error is: " & ex.ToString)
        End Try
    End Sub

    Private Sub btnUserPassword_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUserPassword.Click
        Try
            Dim iIndex As Integer = cboUser.SelectedIndex
            If iIndex < 0 Then Exit Sub
            oUsers.sPassword(iIndex) = InputBox("Please enter the new password for " & oUsers.sUserName(iIndex), "Change Password")
            oUsers.Save()
            LogMessage("Password changed for user " & oUsers.sUserName(iIndex))
        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodBase.GetCurrentMethod.Name & Now.ToString & " Error is: " & ex.ToString)
        End Try
    End Sub

    Private Sub btnUpdateUserLevel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdateUserLevel.Click
        Try
            Dim iIndex As Integer = cboUser.SelectedIndex
            If iIndex < 0 Then Exit Sub
            oUsers.blLevel(iIndex) = radUserAdmin.Checked
            oUsers.Save()
            LogMessage("Level changed for user " & oUsers.sUserName(iIndex))
        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodBase.GetCurrentMethod.Name & Now.ToString & " Error is: " & ex.ToString)
        End Try
    End Sub

#End Region

#Region "Snapshot, help"

    Private Sub mnuSnapshot_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSnapshot.Click
        TakeSnapshot()
    End Sub

    Private Sub mnuHelpContents_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpContents.Click
        Help.ShowHelp(Me, hlpHelp.HelpNamespace)
    End Sub

    ''' <summary>The splash in its About mode: it stays until clicked and creates no main window.</summary>
    Private Sub mnuHelpAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpAbout.Click
        Dim fAbout As New frmSplash
        fAbout.blAbout = True
        fAbout.Show()
    End Sub

#End Region

#Region "Region of interest"

    ''' <summary>Over a handle it sizes the rectangle, inside it moves it.</summary>
    Private Sub picROI_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picROI.MouseDown
        If e.Button <> MouseButtons.Left Then Exit Sub
        RectResizing = ActiveAdornment <> -1
        RectDragging = Not RectResizing And MouseInRect
        MousePos = e.Location
    End Sub

    Private Sub picROI_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picROI.MouseMove
        Try
            Dim dx As Single = e.X - MousePos.X
            Dim dy As Single = e.Y - MousePos.Y
            MousePos = e.Location
            If RectDragging Then
                DragRect.Offset(dx, dy)
            ElseIf RectResizing Then
                ' Handles run clockwise from the top left corner, as SetAdornmentCursor has them.
                Dim l As Single = DragRect.Left, t As Single = DragRect.Top, r As Single = DragRect.Right, b As Single = DragRect.Bottom
                If ActiveAdornment = 0 Or ActiveAdornment = 6 Or ActiveAdornment = 7 Then l += dx
                If ActiveAdornment >= 2 And ActiveAdornment <= 4 Then r += dx
                If ActiveAdornment <= 2 Then t += dy
                If ActiveAdornment >= 4 And ActiveAdornment <= 6 Then b += dy
                If r > l And b > t Then DragRect = RectangleF.FromLTRB(l, t, r, b)
            Else
                MouseInRect = DragRect.Contains(e.X, e.Y)
                ActiveAdornment = -1
                If Adornments IsNot Nothing Then ActiveAdornment = Array.FindIndex(Adornments, Function(a) a.Contains(e.X, e.Y))
                SetAdornmentCursor()
                picROI.Invalidate()
                Exit Sub
            End If
            CalcAdornments()
            CalcGrid()
            picROI.Invalidate()
        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodBase.GetCurrentMethod.Name & Now.ToString & " Error is: " & ex.ToString)
        End Try
    End Sub

    ''' <summary>The eight sizing handles, clockwise from the top left corner of DragRect.</summary>
    Private Sub CalcAdornments()
        Const HANDLE As Single = 6
        Dim l As Single = DragRect.Left, t As Single = DragRect.Top, r As Single = DragRect.Right, b As Single = DragRect.Bottom
        Dim cx As Single = l + DragRect.Width / 2, cy As Single = t + DragRect.Height / 2
        Dim aPoints() As PointF = {New PointF(l, t), New PointF(cx, t), New PointF(r, t), New PointF(r, cy), New PointF(r, b), New PointF(cx, b), New PointF(l, b), New PointF(l, cy)}
        Adornments = aPoints.Select(Function(p) New RectangleF(p.X - HANDLE / 2, p.Y - HANDLE / 2, HANDLE, HANDLE)).ToArray
    End Sub

    ''' <summary>The decoder's cells inside DragRect, as the rack is split for decoding.</summary>
    Private Sub CalcGrid()
        Dim iCols As Integer = oRackDef.NumOfColumns
        Dim iRows As Integer = oRackDef.NumOfRows
        If oRackDef.Nunc And oRackDef.NumOfCodes = 48 Then
            iCols = 12
            iRows = 8
        End If
        ReDim Grid(iCols * iRows - 1)
        For iRow As Integer = 0 To iRows - 1
            For iCol As Integer = 0 To iCols - 1
                Grid(iRow * iCols + iCol) = New RectangleF(DragRect.X + iCol * DragRect.Width / iCols, DragRect.Y + iRow * DragRect.Height / iRows, DragRect.Width / iCols, DragRect.Height / iRows)
            Next
        Next
    End Sub

    ''' <summary>Saves the camera's current frame into the images folder, numbered by the snapshot counter.</summary>
    Private Sub TakeSnapshot()
        Try
            Dim iSCFG As ElvoNo.IMVSCFilterGraph = CType(mvSmart.GetOcx, ElvoNo.IMVSCFilterGraph)
            Dim iFilter As MVGrabber.IMVImageCapture = CType(iSCFG.GetFilter("Grabber"), MVGrabber.IMVImageCapture)
            iFrameCount = Val(iFrameCount) + 1
            CreateFolder(sImagesFolder)
            With iFilter
                .FileFormat = MVGrabber.MVImageCaptureFileFormat.mvBITMAPFORMAT
                .FixedFileName = "Snapshot" & CInt(iFrameCount).ToString("0000") & "_.bmp"
                .NameCreationMethod = MVGrabber.MVImageCaptureNameCreationMethod.mvFix
                .OutputPath = sImagesFolder
                .ResetImageCounter()
            End With
            CType(iFilter, MVGrabber.IMVTrigger).Trigger()
            LogMessage("Snapshot " & iFrameCount.ToString & " saved")
        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodBase.GetCurrentMethod.Name & Now.ToString & " Error is: " & ex.ToString)
        End Try
    End Sub

#End Region

End Class
