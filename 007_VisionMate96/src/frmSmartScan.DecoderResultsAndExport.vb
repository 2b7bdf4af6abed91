' Configures and drives a camera and decoder filter graph hosted in the mvSmart control, then
' shows and exports the decoded rack. ResetDecoder pushes the current rack definition and options
' into the graph's Scanner, LookUp, Decoder and Linear filters. Graph events set the scanner's
' video format and the Crop window as those filters come up. Decoded codes live in aRack, indexed
' by column and then by row counted from the bottom, and ShowTableResults and ShowGridResults both
' flip that row index so row A appears first. ExportData checks read count, rack orientation and
' rack ID before calling each enabled saver, while the menu handlers keep the export tab pages,
' and the COM port, in step with their checked state.
Option Strict Off
Option Explicit On

Imports System.Diagnostics
Imports System.Drawing
Imports System.Drawing.Text
Imports GemBox.Spreadsheet
Imports System.Management
Imports System.Runtime.InteropServices
Imports System.Runtime.Remoting
Imports Microsoft.VisualBasic

Partial Public Class frmSmartScan
    Inherits System.Windows.Forms.Form

    
    ''' <summary>
    ''' Applies the rack definition to the graph's filters and clears the blGettingMeans and
    ''' blMeanFinished flags. An error while setting a filter is traced by the inner handler, and
    ''' the method still returns True. False comes only when an exception escapes that handler, such
    ''' as when obtaining the graph itself fails.
    ''' </summary>
    Public Function ResetDecoder() As Boolean
        Try

            ' The graph interface is fetched from the hosted control on each call, and each filter
            ' is then looked up by its label.
            Dim graph As ElvoNo.IMVSCFilterGraph2 = mvSmart.GetOcx()

            Try
                Dim oCamera As ABSCameraSource.IABSCameraSettings
                oCamera = graph.GetFilter("Scanner")
                With oCamera
                    .VerticalFlip = -1
                    .HorizontalFlip = -1
                End With
                ' Dropping each filter reference and running a collection at once lets the runtime
                ' release the wrapper around that filter now, rather than at some later
                ' collection.
                oCamera = Nothing
                GC.Collect()

                'LookUpTable Filter
                If oRackDef.Remp = False Then
                    Dim oLUT As MVLookUpTable.IMVLookUpTable
                    ' Set LUT parameters
                    oLUT = graph.GetFilter("LookUp")
                    oLUT.LUTMode = MVLookUpTable.eMVLookUpTableMode.LUT_MODE_TWOVALUE
                    ' Reset
                    oLUT.Reset()
                    oLUT = Nothing
                    GC.Collect()
                End If

                'Decoder Filter 
                Dim oDecoder As SteribarDecoder.CSteribarDecoder
                oDecoder = graph.GetFilter("Decoder")
                With oDecoder
                    .ReleaseInterface()
                    ' Decoder types 0 to 3 are turned off right after the interface is released,
                    ' so the single Enable call at the end of this block decides which type is
                    ' switched on.
                    .Enable(0, False)
                    .Enable(1, False)
                    .Enable(2, False)
                    .Enable(3, False)
                    ' In solo mode the decoder looks for NumOfCodes codes without a region grid.
                    ' Otherwise the image is split into NumOfXRegions by NumOfYRegions cells that
                    ' follow the rack layout.
                    If blSoloMode Then
                        .DecodeCodeGrid = False
                        .NumOfCodes = oRackDef.ExpectedTubes
                    Else
                        ' A Nunc rack with 48 codes is decoded on a 12 by 8 grid whatever its own
                        ' column and row counts. ShowTableResults and ShowGridResults apply the
                        ' same override when laying out results.
                        If (oRackDef.Nunc = True) And (oRackDef.NumOfCodes = 48) Then
                            .NumOfXRegions = 12
                            .NumOfYRegions = 8
                        Else
                            .NumOfXRegions = oRackDef.NumOfColumns
                            .NumOfYRegions = oRackDef.NumOfRows
                        End If
                        .DecodeCodeGrid = True
                        .NumOfCodes = oRackDef.ExpectedTubes
                    End If
                    .NumOfSteps = 10

                    ' Falls back to 10 frames when the cboNumFrames text is not a valid integer,
                    ' because the failed conversion is caught and ignored.
                    Dim iNumFrames As Integer = 10
                    Try
                        iNumFrames = CType(cboNumFrames.Text, Integer)
                    Catch ex As Exception
                    End Try
                    .NumOfFrames = iNumFrames
                    .Fraction = iNumFrames
                    ' Remp and Other racks get at least 20 frames, a threshold sweep from 1 to 128
                    ' in 12 steps, and dark-on-light codes. Fraction keeps the user's value, so a
                    ' combo entry of 8 gives NumOfFrames 20 but Fraction 8.
                    If (oRackDef.Remp = True) Or (oRackDef.Other = True) Then
                        If iNumFrames < 20 Then .NumOfFrames = 20
                        .FirstThreshold = 1
                        .LastThreshold = 128
                        .NumOfSteps = 12
                        .Environment = MSGDecoder.Environment.DarkOnLight
                    Else
                        .Environment = MSGDecoder.Environment.LightOnDark
                    End If
                    ' Draws a white box, 10 units wide, around each found code.
                    .DrawBoundingRect = True
                    .SetColor(Color.White.R, Color.White.G, Color.White.B)
                    .LineWidth = 10
                    .OptimizeDotPeen = False
                    .Enable(MSGDecoder.MSGDecoderType.MSG_BARC, True)
                End With

                oDecoder = Nothing
                GC.Collect()

                'Ded Linear Filter
                Dim oDedLinear As MVLinFilter.IMVLinFilter
                ' Every rack gets the Linear filter set to DED mode. Remp racks also set Linear1,
                ' Linear2 and Linear3 the same way.
                oDedLinear = graph.GetFilter("Linear")
                With oDedLinear
                    .FilterType = MVLinFilter.eMVLinFilterType.LINFILTER_DEDFILTER
                End With
                oDedLinear = Nothing
                GC.Collect()

                If oRackDef.Remp = True Then
                    Dim oDedLinear1 As MVLinFilter.IMVLinFilter
                    oDedLinear1 = graph.GetFilter("Linear1")
                    With oDedLinear1
                        .FilterType = MVLinFilter.eMVLinFilterType.LINFILTER_DEDFILTER
                    End With
                    oDedLinear1 = Nothing
                    GC.Collect()

                    Dim oDedLinear2 As MVLinFilter.IMVLinFilter
                    oDedLinear2 = graph.GetFilter("Linear2")
                    With oDedLinear2
                        .FilterType = MVLinFilter.eMVLinFilterType.LINFILTER_DEDFILTER
                    End With
                    oDedLinear2 = Nothing
                    GC.Collect()

                    Dim oDedLinear3 As MVLinFilter.IMVLinFilter
                    oDedLinear3 = graph.GetFilter("Linear3")
                    With oDedLinear3
                        .FilterType = MVLinFilter.eMVLinFilterType.LINFILTER_DEDFILTER
                    End With
                    oDedLinear3 = Nothing
                    GC.Collect()
                End If
                ' Reached only when every filter step above succeeded. A failure earlier skips
                ' this flag reset, even though the method still returns True.
                blGettingMeans = False
                blMeanFinished = False
                graph = Nothing
                GC.Collect()
            Catch e As Exception
                Trace.TraceInformation("Setting Filter Properties")
                Trace.TraceError(System.Reflection.MethodBase.GetCurrentMethod().Name & Now.ToString & " Error is: " & e.ToString)
            End Try
            Return True
        Catch e As Exception
            Trace.TraceError(System.Reflection.MethodBase.GetCurrentMethod().Name & Now.ToString & " Error is: " & e.ToString)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Updates the status label and then pumps pending window messages, so the new text is painted
    ''' even while the caller keeps the UI thread busy.
    ''' </summary>
    Private Sub ShowStatus(ByVal sMessage As String)
        Try
            lblStatus.Text = sMessage
            Application.DoEvents()
        Catch e As Exception
            Trace.TraceError(System.Reflection.MethodBase.GetCurrentMethod().Name & Now.ToString & " Error is: " & e.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' True pauses the filter graph and False starts it again, and each change is logged. The graph
    ''' is fetched fresh from the control on every call.
    ''' </summary>
    Public Sub Sleep(ByVal Sleep As Boolean)
        Try
            Dim graph As ElvoNo.IMVSCFilterGraph2 = mvSmart.GetOcx()
            If Sleep Then
                graph.Pause()
                LogMessage("Entered sleep mode")
            Else
                graph.Start()
                LogMessage("Left sleep mode")
            End If
            graph = Nothing
            GC.Collect()
        Catch e As Exception
            Trace.TraceError(System.Reflection.MethodBase.GetCurrentMethod().Name & Now.ToString & " Error is: " & e.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' When the Scanner filter is created, its current video format index is read and written back
    ''' unchanged. The trigger mode is set to 1 in solo mode and to 0 otherwise.
    ''' </summary>
    Private Sub mvSmart_OnFilterCreatedVB(ByVal sender As System.Object, ByVal e As AxElvoNo._IElvoNoEvents_OnFilterCreatedVBEvent) Handles mvSmart.OnFilterCreatedVB
        Try
            If e.label = "Scanner" Then
                Try
                    Dim graph As ElvoNo.IMVSCSetupVideoStream = mvSmart.GetOcx()
                    Dim iVideo As Integer = 0
                    Dim iTriggerMode As Integer = 0
                    ' iVideo and iTriggerMode are filled by reference; only iVideo is passed on to
                    ' SetVideoFormat.
                    graph.GetCurrentVideoFormat("Scanner", iVideo, iTriggerMode)
                    If blSoloMode Then
                        graph.SetVideoFormat("Scanner", iVideo, 1)
                    Else
                        graph.SetVideoFormat("Scanner", iVideo, 0)
                    End If
                    graph = Nothing
                Catch ex As Exception
                    Trace.TraceInformation("Setting Video Size")
                    Trace.TraceError(System.Reflection.MethodBase.GetCurrentMethod().Name & Now.ToString & " Error is: " & ex.ToString)
                End Try
            End If
        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodBase.GetCurrentMethod().Name & Now.ToString & " Error is: " & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Sizes the Crop filter once its output pin is connected. Solo mode uses a fixed 1600 by 1200
    ''' window at the origin, and other modes take the size and offset from oCamConfigCurrent.
    ''' </summary>
    Private Sub mvSmart_OnOutputPinConnectedVB(ByVal sender As System.Object, ByVal e As AxElvoNo._IElvoNoEvents_OnOutputPinConnectedVBEvent) Handles mvSmart.OnOutputPinConnectedVB
        Try
            If e.filterLabel = "Crop" Then
                Dim graph1 As ElvoNo.IMVSCFilterGraph2 = mvSmart.GetOcx()
                Dim oCrop As MVCrop.IMVCrop
                oCrop = graph1.GetFilter("Crop")
                With oCrop
                    .xOffset = 0
                    .yOffset = 0
                    If blSoloMode Then
                        .OutputWidth = 1600
                        .OutputHeight = 1200
                    Else
                        'Need to set initial values to 0/0 to avoid errors
                        .xOffset = 0
                        .yOffset = 0
                        ' Width and height are applied while both offsets are zero, and the
                        ' offsets are set only afterwards, so a new size is never paired with the
                        ' previous offset.
                        .OutputWidth = oCamConfigCurrent.XSize
                        .OutputHeight = oCamConfigCurrent.YSize
                        .xOffset = oCamConfigCurrent.XOffset
                        .yOffset = oCamConfigCurrent.YOffset
                    End If
                End With
                oCrop = Nothing
                graph1 = Nothing
                GC.Collect()
            End If
        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodBase.GetCurrentMethod().Name & Now.ToString & " Error is: " & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Writes the decoded codes as tab-separated text into txtResults, one line for each cell that
    ''' is not "Empty". Lines are ordered by column when btnTableCols is checked and by row
    ''' otherwise. Nothing happens if aRack has not been filled.
    ''' </summary>
    Public Sub ShowTableResults()
        Dim iRow As Integer
        Dim iCol As Integer
        Dim sLine As String
        Dim sNextCol As String
        Dim sNextRow As String
        Try
            If aRack Is Nothing Then Exit Sub
            txtResults.SuspendLayout()
            txtResults.Clear()
            ' iMaxCol and iMaxRow are the highest zero-based indices, so a rack of 12 columns by 8
            ' rows gives 11 and 7.
            Dim iMaxCol = oRackDef.NumOfColumns - 1
            Dim iMaxRow = oRackDef.NumOfRows - 1
            If (oRackDef.Nunc = True) And (oRackDef.NumOfCodes = 48) Then
                iMaxCol = 11
                iMaxRow = 7
            End If
            iRow = 0
            iCol = 0
            sLine = String.Empty
            If btnTableCols.Checked = True Then
                txtResults.Text = vbCrLf & "Column" & vbTab & "Row" & vbTab & "Code" & vbCrLf
                ' In this branch iRow walks the columns and iCol walks the display rows. The data
                ' row is iMaxRow - iCol, so letter A reads the top index of aRack: with iMaxRow 7,
                ' A reads aRack(c, 7) and H reads aRack(c, 0).
                For iRow = 0 To iMaxCol
                    For iCol = 0 To iMaxRow
                        sLine = String.Empty
                        If aRack(iRow, (iMaxRow - iCol)) <> "Empty" Then

                            sNextCol = (iRow + 1).ToString
                            ' Column numbers are padded to two digits, so column 3 prints as 03
                            ' and column 12 as 12.
                            If sNextCol.Length = 1 Then sNextCol = "0" & sNextCol
                            sLine = sNextCol & vbTab & Chr(AscW("A"c) + iCol).ToString _
                                    & vbTab & aRack(iRow, (iMaxRow - iCol)) & vbCrLf
                            txtResults.Text = txtResults.Text & sLine
                        End If
                    Next
                Next
            Else
                txtResults.Text = vbCrLf & "Row" & vbTab & "Column" & vbTab & "Code" & vbCrLf
                ' Uses the same cells and padding as the column branch, but the outer loop runs
                ' over rows. Lines therefore go A 01, A 02 up to the last column before moving on
                ' to B.
                For iCol = 0 To iMaxRow
                    For iRow = 0 To iMaxCol
                        sLine = String.Empty
                        If aRack(iRow, (iMaxRow - iCol)) <> "Empty" Then
                            sNextRow = (iRow + 1).ToString
                            If sNextRow.Length = 1 Then sNextRow = "0" & sNextRow
                            sLine = Chr(AscW("A"c) + iCol).ToString _
                                    & vbTab & sNextRow _
                                    & vbTab & aRack(iRow, (iMaxRow - iCol)) & vbCrLf
                            txtResults.Text = txtResults.Text & sLine
                        End If
                    Next
                Next
            End If
            txtResults.ResumeLayout()
        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodBase.GetCurrentMethod().Name & Now.ToString & " Error is: " & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the dg grid from aRack with numbered columns and lettered rows, colouring each cell
    ''' by its content. When QC is enabled it mirrors the codes into dgQuality and then runs
    ''' QCCheck.
    ''' </summary>
    Public Sub ShowGridResults()
        Try
            dg.SuspendLayout()
            Dim iCol As Integer
            Dim iRow As Integer

            Dim iNumberofCols = oRackDef.NumOfColumns
            Dim iNumberOfRows = oRackDef.NumOfRows

            If (oRackDef.Nunc = True) And (oRackDef.NumOfCodes = 48) Then
                iNumberofCols = 12
                iNumberOfRows = 8
            End If

            dg.Rows.Clear()
            dg.Columns.Clear()
            With dg
                .ColumnCount = iNumberofCols
                .RowCount = iNumberOfRows
                .RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.AutoSizeToAllHeaders
                .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
                .AllowUserToAddRows = False
                .AllowUserToDeleteRows = False
                .AllowUserToOrderColumns = False
                .AllowUserToResizeColumns = True
                .AllowUserToResizeRows = True

                .ReadOnly = True
                .ShowEditingIcon = False


                If .Rows.Count >= 1 Then
                    Dim intOriginalHeight As Size = .ClientSize
                    For Each r As DataGridViewRow In .Rows
                        ' Each row gets an equal share of the client height below the column
                        ' headers, divided by the row count plus 0.05 so the total stays just
                        ' under the space available. For 377 usable pixels and 8 rows that is 377
                        ' / 8.05, about 46.8, which rounds to 47.
                        r.Height = CInt((intOriginalHeight.Height - .ColumnHeadersHeight) / (.Rows.Count + 0.05))
                    Next
                End If

            End With

            iCol = 0
            iRow = 0
            For iCol = 0 To iNumberofCols - 1
                dg.Columns(iCol).HeaderText = (iCol + 1).ToString
            Next
            For iRow = 0 To iNumberOfRows - 1
                dg.Rows(iRow).HeaderCell.Value = Chr(AscW("A"c) + iRow).ToString
            Next
            Dim sValue As String
            For iCol = 0 To iNumberofCols - 1
                For iRow = 0 To iNumberOfRows - 1
                    ' As in the table view, display row 0 (A) reads the last row index of aRack,
                    ' so the grid shows the rack's top row first.
                    sValue = aRack(iCol, (iNumberOfRows - 1) - iRow)
                    dg.Rows(iRow).Cells(iCol).Value = sValue
                    ' Cells start light green and are recoloured when they exactly match the
                    ' no-tube text (red), the no-read text (orange) or "Empty" (grey on grey,
                    ' which hides the text).
                    dg.Rows(iRow).Cells(iCol).Style.BackColor = Color.LightGreen
                    If sValue = txtNoTubeText.Text Then
                        dg.Rows(iRow).Cells(iCol).Style.BackColor = Color.Red
                    ElseIf sValue = txtNoReadText.Text Then
                        dg.Rows(iRow).Cells(iCol).Style.BackColor = Color.Orange
                    ElseIf sValue = "Empty" Then
                        dg.Rows(iRow).Cells(iCol).Style.BackColor = Color.Gray
                        dg.Rows(iRow).Cells(iCol).Style.ForeColor = Color.Gray
                    End If
                    ' With mnuDebugNoTubes checked the cell shows the aContrast value instead,
                    ' while its colour still follows the aRack value.
                    If mnuDebugNoTubes.Checked = True Then
                        dg.Rows(iRow).Cells(iCol).Value = aContrast(iCol, (iNumberOfRows - 1) - iRow)
                    End If
                    ' Clears the selection the grid would otherwise show on a cell.
                    dg.Rows(iRow).Cells(iCol).Selected = False
                Next
            Next
            dg.ResumeLayout()


            If mnuOptionsQC.Checked = True Then
                dgQuality.SuspendLayout()
                dgQuality.Rows.Clear()
                dgQuality.Columns.Clear()
                With dgQuality
                    .ColumnCount = iNumberofCols
                    ' dgQuality gets one more row than the rack. The loops below give that last
                    ' row no header and no value, but it still takes a share in the row-height
                    ' split.
                    .RowCount = iNumberOfRows + 1
                    .RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.AutoSizeToAllHeaders
                    .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
                    .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
                    .AllowUserToAddRows = False
                    .AllowUserToDeleteRows = False
                    .AllowUserToOrderColumns = False
                    .AllowUserToResizeColumns = True
                    .AllowUserToResizeRows = True

                    .ReadOnly = True
                    .ForeColor = Color.Green
                    .ShowEditingIcon = False


                    If .Rows.Count >= 1 Then
                        Dim intOriginalHeight As Size = .ClientSize
                        For Each r As DataGridViewRow In .Rows
                            r.Height = CInt((intOriginalHeight.Height - .ColumnHeadersHeight) / (.Rows.Count + 0.05))
                        Next
                    End If

                End With
                GC.Collect()
                iCol = 0
                iRow = 0
                For iCol = 0 To iNumberofCols - 1
                    dgQuality.Columns(iCol).HeaderText = (iCol + 1).ToString
                Next
                For iRow = 0 To iNumberOfRows - 1
                    dgQuality.Rows(iRow).HeaderCell.Value = Chr(AscW("A"c) + iRow).ToString
                Next
                For iCol = 0 To iNumberofCols - 1
                    For iRow = 0 To iNumberOfRows - 1
                        dgQuality.Rows(iRow).Cells(iCol).Value = aRack(iCol, (iNumberOfRows - 1) - iRow)
                    Next
                Next
                dgQuality.ResumeLayout()
                ' QCCheck runs only after dgQuality is fully filled.
                QCCheck()
            End If

        Catch e As Exception
            Trace.TraceError(System.Reflection.MethodBase.GetCurrentMethod().Name & Now.ToString & " Error is: " & e.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' The two table buttons work as a pair, so checking one unchecks the other. The other button's
    ''' handler then sets this one to the value it already holds, so no further event fires. Only
    ''' the handler whose button became checked redraws the table.
    ''' </summary>
    Private Sub btnTableCols_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTableCols.CheckStateChanged
        Try
            btnTableRows.Checked = Not (btnTableCols.Checked)
            If btnTableCols.Checked Then
                ShowTableResults()
            End If
        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodBase.GetCurrentMethod().Name & Now.ToString & " Error is: " & ex.ToString)
        End Try
    End Sub

    Private Sub btnTableRows_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTableRows.CheckStateChanged
        Try
            btnTableCols.Checked = Not (btnTableRows.Checked)
            If btnTableRows.Checked Then
                ShowTableResults()
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Exports the current results through each enabled format after three checks: full-rack read
    ''' count, rack orientation and rack ID. In solo mode nothing is exported, because every step
    ''' after the orientation check sits inside the Not blSoloMode block.
    ''' </summary>
    Private Sub ExportData()
        Try
            ' When a full rack is required, fewer reads than ExpectedTubes stop the export, with
            ' an exclamation sound if beeping is on. For example, 94 reads with 96 expected
            ' exports nothing.
            If mnuEnableExpectedNoTubes.Checked = True Then
                If chkExportFullRack.Checked = True Then
                    If iReads < oRackDef.ExpectedTubes Then
                        If mnuOptionsBeep.Checked = True Then
                            Media.SystemSounds.Exclamation.Play()
                        End If
                        Exit Sub
                    End If
                End If
            End If

            ' Which sensor value counts as wrong depends on mnuA1BottomRight: with it checked, a
            ' True RackOrientation brings up the prompt; otherwise a False one does. OK continues
            ' the export and Cancel ends it, and both choices are logged.
            If mnuExportCorrectOrientation.Checked Then
                If mnuA1BottomRight.Checked Then
                    If SteribarSensor.RackOrientation Then
                        Dim iResult = MessageBox.Show("The Rack Orientation is incorrect and export only correct rack orientation is enabled." & vbCrLf & _
                            "Click OK to continue with export, or Cancel to cancel export", "Continue With Export", MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation)
                        If iResult = Windows.Forms.DialogResult.Cancel Then
                            LogMessage("Cancelled export due to wrong rack orientation")
                            Exit Sub
                        Else
                            LogMessage("User chose to export with wrong rack orientation")
                        End If
                    End If
                Else
                    If Not SteribarSensor.RackOrientation Then
                        Dim iResult = MessageBox.Show("The Rack Orientation is incorrect and export only correct rack orientation is enabled." & _
                            vbCrLf & "Click OK to continue with export, or Cancel to cancel export", "Continue With Export", _
                            MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation)
                        If iResult = Windows.Forms.DialogResult.Cancel Then
                            LogMessage("Cancelled export due to wrong rack orientation")
                            Exit Sub
                        Else
                            LogMessage("User chose to export with wrong rack orientation")
                        End If
                    End If
                End If
            End If
            Dim bExport As Boolean = True
            If Not blSoloMode Then
                ' blAskForRackID is cleared before the prompt, so this request is made only once.
                ' Cancelling the box returns an empty string, which still replaces the text in
                ' lblRackID.
                If blAskForRackID = True Then
                    blAskForRackID = False
                    Dim sRackID As String = InputBox("Please enter a RACK ID", "Rack ID", "Brimerel Rack")
                    lblRackID.Text = sRackID
                ElseIf (mnuRackID1D.Checked = True) AndAlso (lblRackID.Text.Length < 1) Then
                    If mnuExportEnableTCPIP.Checked = False Then    'Do not need to ask if we are using TCPIP
                        Dim sRackID As String = InputBox("The Rack ID 1D barcode was not found.  Please enter it manually now or click cancel.", "Rack ID Required", "")
                        If sRackID.Length > 0 Then
                            lblRackID.Text = sRackID
                        Else
                            bExport = False
                        End If
                    Else
                        lblRackID.Text = "No Read"
                    End If
                    StopGraph1D()
                End If

                ' The beep plays even when bExport is False.
                If mnuOptionsBeep.Checked = True Then
                    Media.SystemSounds.Beep.Play()
                End If

                ' Each enabled saver runs in a fixed order: CSV, VMCSV, XL, ODBC, XML, then COM.
                ' An exception in one skips those after it, since only the outer handler catches
                ' it.
                If bExport Then
                    If mnuExportCSV.Checked = True Then
                        SaveCSV()
                    End If

                    If mnuExportVMCSV.Checked = True Then
                        SaveVMCSV()
                    End If

                    If mnuExportXL.Checked = True Then
                        SaveXL()
                    End If

                    If mnuExportODBC.Checked = True Then
                        SaveODBC()
                    End If

                    If mnuExportXML.Checked = True Then
                        SaveXML()
                    End If

                    If mnuExportCOM.Checked = True Then
                        SaveCOM()
                    End If
                End If
            End If

        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodBase.GetCurrentMethod().Name & Now.ToString & " Error is: " & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Only admin users change the export tabs; for others the menu check changes but the tab pages
    ''' stay as they were. Both adding and removing are guarded by IndexOf, so repeated events never
    ''' add a page twice.
    ''' </summary>
    Private Sub mnuExportCSV_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExportCSV.CheckStateChanged
        If blAdmin = False Then Exit Sub
        Try
            If mnuExportCSV.Checked = True Then
                If tabExport.TabPages.IndexOf(tabCSV) = -1 Then
                    tabExport.TabPages.Add(tabCSV)
                End If
            Else
                If tabExport.TabPages.IndexOf(tabCSV) > -1 Then
                    tabExport.TabPages.Remove(tabCSV)
                End If
            End If
        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodBase.GetCurrentMethod().Name & Now.ToString & " Error is: " & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Uses the same admin check and tab toggling as the CSV handler, here for the camera
    ''' configuration page, and logs each show and close.
    ''' </summary>
    Private Sub mnuCameraConfig_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCameraConfig.CheckStateChanged
        If blAdmin = False Then Exit Sub
        Try
            If mnuCameraConfig.Checked = True Then
                If tabExport.TabPages.IndexOf(tabCamConfig) = -1 Then
                    tabExport.TabPages.Add(tabCamConfig)
                    LogMessage("Showing Camera Configuration page")
                End If
            Else
                If tabExport.TabPages.IndexOf(tabCamConfig) > -1 Then
                    tabExport.TabPages.Remove(tabCamConfig)
                    LogMessage("Closing Camera Configuration page")
                End If
            End If
        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodBase.GetCurrentMethod().Name & Now.ToString & " Error is: " & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' The COM port is opened only when the tab is actually added and closed only when it is
    ''' actually removed, so the port's state follows whether the tab is present.
    ''' </summary>
    Private Sub mnuExportCOM_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExportCOM.CheckStateChanged
        If blAdmin = False Then Exit Sub
        Try
            If mnuExportCOM.Checked = True Then
                If tabExport.TabPages.IndexOf(tabCOM) = -1 Then
                    tabExport.TabPages.Add(tabCOM)
                    'Open port when enabled.
                    oCOMPort.OpenPort()
                End If
            Else
                If tabExport.TabPages.IndexOf(tabCOM) > -1 Then
                    tabExport.TabPages.Remove(tabCOM)
                    oCOMPort.ClosePort()
                End If
            End If
        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodBase.GetCurrentMethod().Name & Now.ToString & " Error is: " & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Uses the same admin-gated tab toggling for the ODBC page.
    ''' </summary>
    Private Sub mnuExportODBC_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExportODBC.CheckStateChanged
        If blAdmin = False Then Exit Sub
        Try
            If mnuExportODBC.Checked = True Then
                If tabExport.TabPages.IndexOf(tabODBC) = -1 Then
                    tabExport.TabPages.Add(tabODBC)
                End If
            Else
                If tabExport.TabPages.IndexOf(tabODBC) > -1 Then
                    tabExport.TabPages.Remove(tabODBC)
                End If
            End If
        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodBase.GetCurrentMethod().Name & Now.ToString & " Error is: " & ex.ToString)
        End Try
    End Sub

End Class
