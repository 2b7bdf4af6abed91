' Brings the scan form up and runs one rack scan from start to result arrays. On load it reads
' settings, checks hardware, opens the rack sensor, closes the splash form, fills the user list
' and asks for a login before any saved option objects are read into their property grids. A
' cancelled login leaves all of that undone. LoadRack then copies the rack layout from oRackDef
' into the callback objects. StartScan resets oStatus, clears the grid, picks a rack ID and starts
' StartGraph on a new thread. The Finished event of oCallback copies the decoded codes and
' densities into aRack and aRackDensity, mirrored to match the rack's orientation, and then sets
' blFinished.
Option Explicit On
#Const TRACE = True
Imports System.IO
Imports System.Drawing
Imports Microsoft.Win32
Imports VisionMate_96.Module1
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices
Imports GemBox.Spreadsheet
Imports System.Drawing.Printing
Imports System.Diagnostics
Imports System.Threading
Imports IVMControl
Imports System.Runtime.Remoting
Imports System.Management


Partial Public Class frmSmartScan
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Each early stage has its own Try, so a failure in settings, the performance counter or the
    ''' hardware check is logged or ignored and startup goes on; only the outer Try cuts the rest of
    ''' the load short.
    ''' </summary>
    Private Sub frmSmartScan_Load(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            Try
                GetGlobalSettingsOption()
            Catch ex As Exception
                Console.WriteLine(ex.ToString)
            End Try
            Try
                ' The counter is only configured here, for processor instance "0"; any failure
                ' while setting it is swallowed with no log entry.
                oPerf1.CategoryName = "Processor"
                oPerf1.CounterName = "% Processor Time"
                oPerf1.InstanceName = "0"
            Catch ex As Exception

            End Try

            'run quick hardware check
            Try
                LogMessage("Program Started")
                lblStatus.Text = "Checking Hardware"
                ' CheckHardware returns True when something is wrong; blhardwarecheckfailed then
                ' tells apart a check that could not run from one that found a hardware fault.
                If CheckHardware(False) Then
                    If blhardwarecheckfailed Then
                        lblStatus.Text = "Cannot Check Hardware"
                    Else
                        lblStatus.Text = "Hardware Error"
                        ' The title check keeps the warning text from being appended a second time
                        ' if this code runs again.
                        If Not Text.Contains("  ****Hardware Error****") Then
                            Me.Text = Me.Text & "  ****Hardware Error****"
                        End If
                    End If
                Else
                    lblStatus.Text = "Hardware OK"
                End If
            Catch ex As Exception
                Trace.TraceError(System.Reflection.MethodInfo.GetCurrentMethod.Name & Now.ToString & " Error is: " & ex.ToString)
            End Try

            ' A rack sensor port that fails to open is only logged; loading continues without it.
            If Not SteribarSensor.OpenPort Then
                LogMessage("Failed to start rack sensor")
            End If


            ' The splash form is looked up by name among the open forms; if it is no longer open,
            ' nothing is closed.
            Dim oFolder As Form = My.Application.OpenForms("frmSplash")
            If oFolder IsNot Nothing Then
                oFolder.Close()
                oFolder.Dispose()
                GC.Collect()
            End If

            ' updateusers runs before ShowLogin, which looks users up by their position in
            ' cboUser.
            updateusers()
            blLoginOk = ShowLogin(True)
            ' On a failed or cancelled login nothing below runs: the option objects stay out of
            ' their grids, no rack is loaded and oStatus is not initialised.
            If Not blLoginOk Then Exit Sub
            blLoggedIn = True

            Me.SuspendLayout()

            tabExport.SuspendLayout()

            ' ToArray takes a snapshot of the pages, so pages can be removed inside the loop;
            ' every page except tabResults is dropped.
            For Each obj As TabPage In tabExport.TabPages.Cast(Of TabPage).ToArray
                If Not obj.Name = "tabResults" Then
                    tabExport.TabPages.Remove(obj)
                End If
            Next
            ' Mono leaves the page that remains hidden when the selected page was removed.
            tabResults.Show()
            tabExport.ResumeLayout()

            Application.DoEvents()

            ' The ROI config files are deleted when any single component of the stored upgrade
            ' version is lower than the matching component of the running assembly's version.
            If oUpgradeInfo IsNot Nothing Then

                GetProperties(oUpgradeInfo, "")

                Dim oVers As Version = Reflection.Assembly.GetExecutingAssembly.GetName.Version
                If oUpgradeInfo.Major < oVers.Major Or oUpgradeInfo.Minor < oVers.Minor Or oUpgradeInfo.MajorRevision < oVers.MajorRevision Or oUpgradeInfo.MinorRevision < oVers.MinorRevision Then
                    DeleteROIConfigFiles()
                End If
            End If

            ' Each saved option object that exists is read with GetProperties and shown in its
            ' property grid; an object that is Nothing is skipped and its grid stays empty.
            If oCSV IsNot Nothing Then
                GetProperties(oCSV, "")
                pgCSV.SelectedObject = oCSV
            End If
            If oVMCSV IsNot Nothing Then
                GetProperties(oVMCSV, "")
                pgVMCSV.SelectedObject = oVMCSV
            End If


            If oXML IsNot Nothing Then
                GetProperties(oXML, "")
                pgXML.SelectedObject = oXML
            End If
            If oXL IsNot Nothing Then
                GetProperties(oXL, "")
                pgXL.SelectedObject = oXL
            End If
            If oSingleTube IsNot Nothing Then
                GetProperties(oSingleTube, "")
                pgSingleTube.SelectedObject = oSingleTube
            End If

            If oCOMPort IsNot Nothing Then
                GetProperties(oCOMPort, "")
                pgCOMPort.SelectedObject = oCOMPort
            End If

            ' Camera configurations are read with a key naming the rack type and size, but none of
            ' them is bound to a grid here.
            If oCamConfigAbgene96 IsNot Nothing Then
                GetProperties(oCamConfigAbgene96, "Abgene96")
            End If
            If oCamConfigMatrix96 IsNot Nothing Then
                GetProperties(oCamConfigMatrix96, "Matrix96")
            End If
            If oCamConfigMatrix96Glass IsNot Nothing Then
                GetProperties(oCamConfigMatrix96Glass, "Matrix96Glass")
            End If
            If oCamConfigNunc96 IsNot Nothing Then
                GetProperties(oCamConfigNunc96, "Nunc96")
            End If
            If oCamConfigOther96 IsNot Nothing Then
                GetProperties(oCamConfigOther96, "Other96")
            End If
            If oCamConfigRemp96 IsNot Nothing Then
                GetProperties(oCamConfigRemp96, "Remp96")
            End If


            If oCamConfigAbgene48 IsNot Nothing Then
                GetProperties(oCamConfigAbgene48, "Abgene48")
            End If

            If oCamConfigMatrix48 IsNot Nothing Then
                GetProperties(oCamConfigMatrix48, "Matrix48")
            End If

            If oCamConfigNunc48 IsNot Nothing Then
                GetProperties(oCamConfigNunc48, "Nunc48")
            End If

            If oCamConfigOther48 IsNot Nothing Then
                GetProperties(oCamConfigOther48, "Other48")
            End If

            If oCamConfigRemp48 IsNot Nothing Then
                GetProperties(oCamConfigRemp48, "Remp48")
            End If

            If oCamConfigAbgene24 IsNot Nothing Then
                GetProperties(oCamConfigAbgene24, "Abgene24")
            End If

            If oCamConfigMatrix24 IsNot Nothing Then
                GetProperties(oCamConfigMatrix24, "Matrix24")
            End If

            If oCamConfigNunc24 IsNot Nothing Then
                GetProperties(oCamConfigNunc24, "Nunc24")
            End If

            If oCamConfigOther24 IsNot Nothing Then
                GetProperties(oCamConfigOther24, "Other24")
            End If

            If oCamConfigRemp24 IsNot Nothing Then
                GetProperties(oCamConfigRemp24, "Remp24")
            End If

            If oCamConfigSolo IsNot Nothing Then
                GetProperties(oCamConfigSolo, "Solo")
            End If

            If oTCPSettings IsNot Nothing Then
                GetProperties(oTCPSettings, "")
                pgTCPIP.SelectedObject = oTCPSettings
            End If

            If o1DConfig IsNot Nothing Then
                GetProperties(o1DConfig, "")
                pg1D.SelectedObject = o1DConfig
            End If

            If oODBC IsNot Nothing Then
                GetProperties(oODBC, "")
                pgODBC.SelectedObject = oODBC
            End If

            If oQCCheck IsNot Nothing Then
                GetProperties(oQCCheck, "")
                pgQC.SelectedObject = oQCCheck
            End If
            ' tabQuality is removed whenever it is present, so it is not shown after load.
            If TabControl1.TabPages.IndexOf(tabQuality) > -1 Then
                TabControl1.TabPages.Remove(tabQuality)
            End If

            ' Because the constant is True, both 1D menu items follow the result of
            ' Get1DScannerAvailable alone.
            Const bHas1DScanner As Boolean = True
            Dim b1DScanner As Boolean = Get1DScannerAvailable()
            mnuOptions1D.Visible = bHas1DScanner And b1DScanner
            mnuRackID1D.Visible = bHas1DScanner And b1DScanner

            GC.Collect()

            Me.ResumeLayout()

            ' The Remp radio button is only enabled and shown when a Remp.Config file sits in the
            ' application folder; otherwise it keeps its designer state.
            Dim oFileInfo As New FileInfo(sApplicationFolder & "\Remp.Config")


            If oFileInfo.Exists Then
                radRemp.Enabled = True
                radRemp.Visible = True
            End If

            GetSettings()


            ' mnuStartMinimized is read after GetSettings. Starting minimized also hides the
            ' taskbar button and sets mnuShow to Show; otherwise the form is maximized and mnuShow
            ' reads Hide.
            If mnuStartMinimized.Checked Then
                Me.WindowState = FormWindowState.Minimized
                mnuShow.Text = "Show"
                Me.ShowInTaskbar = False
                Me.SuspendLayout()
            Else
                Me.ResumeLayout()
                Me.WindowState = FormWindowState.Maximized
                mnuShow.Text = "Hide"
                Me.ShowInTaskbar = True

            End If

            ' LoadRack runs before oStatus is marked initialised and Ready, so that state is
            ' reported only once a rack layout has been applied.
            LoadRack()
            Try
                With oStatus
                    .DataReady = False
                    .DataSent = False
                    .isComplete = False
                    .isInitialised = True
                    .isScanning = False
                    .is96Rack = True
                    .StringStatus = "Ready"
                End With
            Catch ex As Exception

            End Try

            ' server is told that the UI is loaded, enabled and visible only at the very end,
            ' after a successful login.
            If server IsNot Nothing Then
                server.pUILoaded = True
                server.pEnabled = True
                server.pVisible = True
            End If

        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodInfo.GetCurrentMethod.Name & Now.ToString & " Error is: " & ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Returns True once a user is accepted, either through an auto-login file or through frmLogin,
    ''' and returns False on cancel or error. AutoLogin.dat takes priority over AutoLoginUser.dat,
    ''' and both files are ignored when blAllowAutoLogin is False. blAdmin, set here, decides which
    ''' menus ShowMenus reveals.
    ''' </summary>
    Private Function ShowLogin(Optional ByVal blAllowAutoLogin As Boolean = True) As Boolean
        Try
            Dim blOk As Boolean
            ' blAdmin is reset first so that a failed login never keeps an earlier admin level.
            blAdmin = False
            blOk = False
            Dim oFileInfo As New FileInfo(sApplicationFolder & "\AutoLogin.dat")
            If oFileInfo.Exists And blAllowAutoLogin Then
                blAdmin = True
                lblUserID.Text = "ADMIN"
                lblUserLevel.Text = "Admin"
                blOk = True
            Else
                Dim oFileInfo2 As New FileInfo(sApplicationFolder & "\AutoLoginUser.dat")
                If oFileInfo2.Exists And blAllowAutoLogin Then
                    blAdmin = False
                    lblUserID.Text = "USER"
                    lblUserLevel.Text = "user"
                    blOk = True
                Else
                    Dim oLogin As New frmLogin()
                    ' The dialog is shown again until a known user gives the matching password;
                    ' each failure shows a message and loops back.
                    While Not blOk
                        oLogin.blCancel = False
                        oLogin.ShowDialog()
                        ' Cancel closes the main form and returns False. frmSmartScan_Load then exits
                        ' before any settings are loaded.
                        If oLogin.blCancel Then
                            oLogin.Close()
                            oLogin = Nothing
                            GC.Collect()
                            Me.Close()
                            GC.Collect()
                            Return False
                        End If

                        ' The index found in cboUser is used directly into oUsers.sPassword and
                        ' oUsers.blLevel, so the combo and those arrays must list users in the
                        ' same order. FindStringExact matches the whole entry without regard to
                        ' case.
                        Dim iIndex As Integer = Me.cboUser.FindStringExact(oLogin.sUsername)
                        If iIndex < 0 Then
                            MessageBox.Show("User [" & oLogin.sUsername & "] not found")
                            blOk = False
                        ElseIf Not oLogin.sPassword = oUsers.sPassword(iIndex) Then
                            MessageBox.Show("Password for user [" & oLogin.sUsername & " ] is incorrect")
                            blOk = False
                        Else
                            blAdmin = oUsers.blLevel(iIndex)
                            blOk = True
                        End If
                        If blOk Then
                            lblUserID.Text = oLogin.sUsername

                            If blAdmin = True Then
                                lblUserLevel.Text = "Admin"
                            Else
                                lblUserLevel.Text = "Standard"
                            End If
                        End If
                    End While
                    oLogin.Close()
                    oLogin = Nothing
                End If

            End If
            oFileInfo = Nothing
            GC.Collect()
            ' ShowMenus runs on every successful path, auto-login included.
            ShowMenus()
            LogMessage("User logged in")
            GC.Collect()
            Return True
        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodInfo.GetCurrentMethod.Name & Now.ToString & " Error is: " & ex.ToString)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Only admins see the Options, Export, View and Rack ID menus; standard users keep the rest.
    ''' </summary>
    Private Sub ShowMenus()
        Try
            mnuOptions.Visible = blAdmin
            mnuExport.Visible = blAdmin
            mnuView.Visible = blAdmin
            mnuRackID.Visible = blAdmin
        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodInfo.GetCurrentMethod.Name & Now.ToString & " Error is: " & ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Applies oRackDef to the scan callbacks and loads the matching config. A rack with one code
    ''' switches to single tube mode and returns early, so oMeanCallback, the 1D config and the
    ''' sensor's Remp and Nunc modes are left as they were.
    ''' </summary>
    Private Sub LoadRack()
        Try
            picROI.Visible = False
            ShowStatus("Loading")
            btnLoad.Enabled = False
            mnuSystemLoad.Enabled = False
            If oRackDef.NumOfCodes = 1 Then

                blSoloMode = True
                cboRackSize.SelectedIndex = -1
                cboRackSize.Text = "Single Tube"
                cboRackSize.Enabled = False
                With oCallback
                    If oRackDef.Nunc And oRackDef.NumOfCodes = 48 Then
                        .NumOfCodes = 96
                        .NumOfRows = 8
                        .NumOfCols = 12
                    Else
                        .NumOfCodes = oRackDef.NumOfCodes
                        .NumOfRows = oRackDef.NumOfRows
                        .NumOfCols = oRackDef.NumOfColumns
                    End If
                End With

                LoadConfig()
                panSolo.Visible = True
                lblRackID.Text = String.Empty
                lblLoadedRack.Text = "Single Tube Scanner"
                ' In single tube mode StartGraph is started right away on its own thread; the rack
                ' path does not start it here.
                Dim oT As New Thread(AddressOf StartGraph)
                oT.Start()
                SteribarSensor.SoloMode = True
                Exit Sub
            End If
            blSoloMode = False
            SteribarSensor.SoloMode = False

            With oCallback
                ' A 48-code Nunc rack is handed to both callbacks as a full layout of 96 codes in
                ' 8 rows by 12 columns. Every other rack passes its own counts through, so a
                ' non-Nunc 48-code rack stays at 48.
                If oRackDef.Nunc And oRackDef.NumOfCodes = 48 Then
                    .NumOfCodes = 96
                    .NumOfRows = 8
                    .NumOfCols = 12
                Else
                    .NumOfCodes = oRackDef.NumOfCodes
                    .NumOfRows = oRackDef.NumOfRows
                    .NumOfCols = oRackDef.NumOfColumns
                End If

            End With

            With oMeanCallback
                If oRackDef.Nunc And oRackDef.NumOfCodes = 48 Then
                    .NumOfCodes = 96
                    .NumOfRows = 8
                    .NumOfCols = 12
                Else
                    .NumOfCodes = oRackDef.NumOfCodes
                    .NumOfRows = oRackDef.NumOfRows
                    .NumOfCols = oRackDef.NumOfColumns
                End If
            End With

            LoadConfig()


            ' The 1D config is only loaded when the 1D Rack ID mode is checked.
            If mnuRackID1D.Checked Then
                LoadConfig1D()
            End If
            SteribarSensor.RempMode = oRackDef.Remp
            SteribarSensor.NuncMode = oRackDef.Nunc

            ' For a 48-code Nunc rack this label still shows 48, even though the callbacks were
            ' given 96.
            lblLoadedRack.Text = oRackDef.Manufacturer & " " & oRackDef.NumOfCodes.ToString

        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodInfo.GetCurrentMethod.Name & Now.ToString & " Error is: " & ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' The tube warning runs in its own Try, so it still appears if LoadRack failed. It fires when
    ''' ExpectedTubes exceeds NumOfCodes, for example 96 tubes expected on a 48-code rack.
    ''' </summary>
    Private Sub btnLoad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLoad.Click
        Try

            LoadRack()

        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodInfo.GetCurrentMethod.Name & Now.ToString & " Error is: " & ex.ToString)
        End Try


        Try
            If oRackDef.NumOfCodes < oRackDef.ExpectedTubes Then
                MessageBox.Show("Warning - expected number of tubes is more than rack size!", "VisionMate", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodInfo.GetCurrentMethod.Name & Now.ToString & " Error is: " & ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' NumOfCodesChanged is called from MouseUp, not ValueChanged, so mouse use on the control
    ''' triggers it while a typed value only updates oRackDef and the label.
    ''' </summary>
    Private Sub numRows_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles numRows.MouseUp
        Try
            NumOfCodesChanged()
        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodInfo.GetCurrentMethod.Name & Now.ToString & " Error is: " & ex.ToString)
        End Try
    End Sub
    Private Sub numRows_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles numRows.ValueChanged
        Try
            ' The label shows rows times columns, for example 8 x 12 = 96; oRackDef.NumOfCodes
            ' itself is not changed here.
            oRackDef.NumOfRows = CInt(numRows.Value)
            lblNumOfCodes.Text = CStr(numRows.Value * numCols.Value)
        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodInfo.GetCurrentMethod.Name & Now.ToString & " Error is: " & ex.ToString)
        End Try
    End Sub
    Private Sub numCols_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles numCols.MouseUp
        Try
            NumOfCodesChanged()
        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodInfo.GetCurrentMethod.Name & Now.ToString & " Error is: " & ex.ToString)
        End Try
    End Sub
    Private Sub numCols_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles numCols.ValueChanged
        Try
            ' Works the same way as numRows_ValueChanged, for the column count.
            oRackDef.NumOfColumns = CInt(numCols.Value)
            lblNumOfCodes.Text = CStr(numRows.Value * numCols.Value)
        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodInfo.GetCurrentMethod.Name & Now.ToString & " Error is: " & ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Marks startup as complete. mnuStartScan stays disabled while auto scan is checked.
    ''' </summary>
    Private Sub Me_Loaded()
        Try
            LogMessage("Scanner Loaded")
            ShowStatus("Ready")
            btnSingleTubeMode.Enabled = True
            mnuStartScan.Enabled = Not mnuEnableAutoScan.Checked
            blStartUpComplete = True

            oStatus.isInitialised = True
            oStatus.StringStatus = "Ready"

        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodInfo.GetCurrentMethod.Name & Now.ToString & " Error is: " & ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' The Rack ID menu items are tested in order and the first checked one decides; if none is
    ''' checked, lblRackID keeps its previous text. The After mode only sets blAskForRackID for
    ''' later, and the date mode builds an ID from the current local time, down to the second.
    ''' </summary>
    Private Sub SetRackID()
        Try
            Dim sReply As String
            If mnuRackIDBefore.Checked Then
                sReply = InputBox("Please enter a RACK ID", "Rack ID", "Brimerel Rack")
                lblRackID.Text = sReply
            ElseIf mnuRackIDAfter.Checked Then
                blAskForRackID = True
            ElseIf mnuRackIDDate.Checked Then
                lblRackID.Text = Now.ToString("yyyyMMdd-HHmmss")
            ElseIf mnuRackIDFixed.Checked Then
                lblRackID.Text = txtRackIDFixed.Text
            ElseIf mnuRackID1D.Checked Then
                lblRackID.Text = String.Empty
                ' In 1D mode the label is cleared and the 1D read runs here, on the calling
                ' thread, before StartScan starts the main scan thread.
                StartGraph1D()
            End If
        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodInfo.GetCurrentMethod.Name & Now.ToString & " Error is: " & ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Empties the grid, the text results and the counters, and gives lblReads and lblTubesReadText
    ''' the same color as lblNoReads, undoing any highlight left from the last scan.
    ''' </summary>
    Private Sub ClearResults()
        Try
            dg.SuspendLayout()
            Dim iCols, iRows As Integer
            iCols = oRackDef.NumOfColumns
            iRows = oRackDef.NumOfRows
            ' The columns are removed as well as the rows, so whatever fills the grid next must
            ' add them again.
            dg.Rows.Clear()
            dg.Columns.Clear()

            dg.ResumeLayout()
            txtResults.Text = String.Empty
            lbltickcount.Text = "0"

            lblReads.Text = "0"
            lblNoReads.Text = "0"
            lblNoTubes.Text = "0"
            lblReads.ForeColor = lblNoReads.ForeColor
            lblTubesReadText.ForeColor = lblNoReads.ForeColor
        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodInfo.GetCurrentMethod.Name & Now.ToString & " Error is: " & ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Returns True as soon as the scan thread has started, not when the scan ends; the result
    ''' arrives later through oCallback_Finished. ClearResults and SetRackID run first on this
    ''' thread, so an InputBox asking for the rack ID holds the scan until it is answered.
    ''' </summary>
    Private Function StartScan() As Boolean
        Try
            blScanning = True

            With oStatus
                .DataReady = False
                .DataSent = False
                .isComplete = False
                .isInitialised = True
                .isScanning = True
                .StringStatus = "Scanning"
            End With


            ClearResults()
            SetRackID()

            ' StartGraph runs on a new thread so that this method can return while the scan is
            ' still in progress.
            Dim oThreadStart As New Threading.Thread(AddressOf StartGraph)
            oThreadStart.Start()


            LogMessage("Scan Started")

            ShowStatus("Scanning")
            Return True
        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodInfo.GetCurrentMethod.Name & Now.ToString & " Error is: " & ex.ToString)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' GetUpperBound returns the last index, so iRows and iCols are one less than the counts: for 8
    ''' x 12 they are 7 and 11, and the loops run up to them inclusively. Fresh result arrays of the
    ''' same shape are allocated on every call.
    ''' </summary>
    Private Sub oCallback_Finished(ByVal acodes(,) As String, ByVal aDensity(,) As Integer) Handles oCallback.Finished
        Try
            Dim iRows, iCols As Integer
            Dim iRow, iCol As Integer

            iTickStop = Environment.TickCount
            iRows = acodes.GetUpperBound(0)
            iCols = acodes.GetUpperBound(1)
            iRow = 0
            iCol = 0
            ReDim aRack(iRows, iCols)
            ReDim aRackDensity(iRows, iCols)

            ' And binds tighter than Or, so the column mirror is used when auto orientation is
            ' off, when it is on and the sensor reports RackOrientation, or for any Nunc rack.
            ' Rows are mirrored instead only when auto orientation is on, the sensor does not
            ' report RackOrientation and the rack is not Nunc.
            If SteribarSensor.RackOrientation And mnuEnableAutoRackOrientation.Checked Or Not mnuEnableAutoRackOrientation.Checked Or oRackDef.Nunc Then

                Console.WriteLine("Swap one")

                For iRow = 0 To iRows
                    For iCol = 0 To iCols
                        ' Columns are mirrored: in a 12-column rack, result column 0 takes source
                        ' column 11, and column 11 takes column 0.
                        aRack(iRow, iCol) = acodes(iRow, iCols - iCol)
                        aRackDensity(iRow, iCol) = aDensity(iRow, iCols - iCol)
                    Next
                Next
            Else

                Console.WriteLine("Swap two")

                For iRow = 0 To iRows
                    For iCol = 0 To iCols
                        ' Rows are mirrored: in an 8-row rack, result row 0 takes source row 7,
                        ' and row 7 takes row 0.
                        aRack(iRow, iCol) = acodes(iRows - iRow, iCol)
                        aRackDensity(iRow, iCol) = aDensity(iRows - iRow, iCol)
                    Next
                Next
            End If
            ' blFinished is set only after both arrays are fully filled; an exception before this
            ' line leaves the flag unset.
            blFinished = True

        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodInfo.GetCurrentMethod.Name & Now.ToString & " Error is: " & ex.ToString)
        End Try

    End Sub
End Class
