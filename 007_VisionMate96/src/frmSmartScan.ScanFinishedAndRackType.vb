' Finishes a smart scan and switches the camera setup when the rack manufacturer changes. The
' timFinished timer polls blFinished. When a scan is done it stops the timers and the video graph
' and checks that every tube cell holds a code. If cells are missing it calls ResetDecoderMean,
' which reconfigures the filters and starts the graph again. Once blMeanFinished is set, it checks
' that codes are unique, shows the results, fills the remoting server and status object, and
' exports. If a code is repeated, it starts a new scan instead.
Option Strict Off
Option Explicit On
Imports GemBox.Spreadsheet
Partial Public Class frmSmartScan
    Inherits System.Windows.Forms.Form

#Region " Smart Scanning Finished "

    ''' <summary>
    ''' Runs on each timer tick. Results are processed only once blFinished or blMeanFinished is
    ''' set, and each flag is cleared before use so the same results are not handled twice.
    ''' </summary>
    Private Sub timFinished_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles timFinished.Tick
        Try
            Dim blMessage As Boolean = False

            ' In solo mode, only the solo results are shown. The decoder and graph steps below are
            ' skipped.
            If blSoloMode = True Then
                If blFinished = True Then
                    blFinished = False
                    ShowSoloResults()
                End If
            Else
                If blFinished = True Then
                    ' The linear and wobble timers are stopped and disabled before the graph is
                    ' stopped, so they do not keep firing while the results are read.
                    timLinear.Stop()
                    timWobble.Stop()
                    timLinear.Enabled = False
                    timWobble.Enabled = False
                    Dim oVideoSource As ElvoNo.IMVSCFilterGraph2 = CType(mvSmart.GetOcx(), ElvoNo.IMVSCFilterGraph2)
                    oVideoSource.Stop()
                    oVideoSource = Nothing
                    GC.Collect()
                    blFinished = False
                    blMessage = True

                    ' Counts cells that hold a code. Any cell that is Nothing or empty clears
                    ' blMessage, which marks the read as incomplete.
                    Dim iCount As Integer = 0
                    For Each code As String In aRack
                        If code Is Nothing Then
                            blMessage = False
                        ElseIf code.Length < 1 Then
                            blMessage = False
                        Else
                            iCount += 1
                        End If
                    Next

                    If blMessage = False Then
                        ' For a Nunc rack expecting 48 tubes, exactly 48 codes is accepted as a
                        ' full read even though other cells are empty. Any other incomplete read
                        ' reconfigures the filters and restarts the graph through
                        ' ResetDecoderMean.
                        If oRackDef.Nunc = True And oRackDef.ExpectedTubes = 48 And iCount = 48 Then

                            iReads = iCount
                            iNoReads = 0
                            iNoTubes = 0
                            blMeanFinished = True

                        Else
                            Console.WriteLine("reseting decoder mean")
                            blMeanFinished = False
                            ResetDecoderMean()
                        End If

                    Else
                        ' Every cell holds a code, so reads equals the count and no-read and
                        ' no-tube counts are zero. For example, 96 filled cells give iReads = 96.
                        iReads = iCount
                        iNoReads = 0
                        iNoTubes = 0
                        blMeanFinished = True

                    End If

                End If
            End If

            ' Reached when the check above has accepted the read. It can also be reached when
            ' blMeanFinished was set elsewhere after a decoder mean pass.
            If blMeanFinished = True Then
                Console.WriteLine("blmeanfinished = true")
                Dim MVSCFilterGraph As ElvoNo.IMVSCFilterGraph2 = CType(mvSmart.GetOcx(), ElvoNo.IMVSCFilterGraph2)
                Dim mLinFilter As MVLinFilter.IMVLinFilter

                mLinFilter = CType(MVSCFilterGraph.GetFilter("Linear"), MVLinFilter.IMVLinFilter)
                Console.WriteLine("Lin Filter = " & mLinFilter.FilterType & " : " & mLinFilter.CombinationMethod)
                mLinFilter = Nothing
                MVSCFilterGraph = Nothing
                GC.Collect()

                blMeanFinished = False


                ' The displayed time is 0.75 times the tick difference. For example, a start of
                ' 1000 and a stop of 1400 gives 0.75 × 400 = 300, shown as "300msec". The server
                ' gets the same value in plProcessTime.
                lbltickcount.Text = (0.75 * (iTickStop - iTickStart)).ToString & "msec"
                ' StopGraph runs on its own thread, so the uniqueness check and result display go
                ' ahead without waiting for it.
                Dim thread As New System.Threading.Thread(AddressOf StopGraph)
                thread.Start()
                ' CheckUnique has no declared return type, so its result is an Object and is
                ' converted with CBool.
                Dim bCheckUnique As Boolean = CBool(CheckUnique())
                If bCheckUnique = True Then

                    ShowGridResults()
                    ShowTableResults()

                    ' Processes pending window messages so the grid and table updates are handled
                    ' before the remote data is built and the export runs.
                    Application.DoEvents()

                    ' Fills the remoting server with the rack as a flat array and as a
                    ' column-by-row array, both with rows reversed, plus timing and counts.
                    ' pReadComplete is set last, after the data.
                    If Not server Is Nothing Then
                        With server
                            .pOneDimensionalRackData = GetRemoting1DData()
                            .pRackData = GetRemoting2DData()
                            .plProcessTime = 0.75 * (iTickStop - iTickStart)
                            .pnNumberFound = iReads
                            ' With the expected-tubes check on, pass means the reads equal the
                            ' expected count exactly; for example, 95 reads against 96 expected
                            ' fails. With it off, expected is sent as -1 and the check always
                            ' passes.
                            If mnuEnableExpectedNoTubes.Checked = True Then
                                .pnNumberExpected = oRackDef.ExpectedTubes
                                If oRackDef.ExpectedTubes = iReads Then
                                    .pbPassFailCheckStatus = True
                                Else
                                    .pbPassFailCheckStatus = False
                                End If
                            Else
                                .pnNumberExpected = -1
                                .pbPassFailCheckStatus = True
                            End If
                            .pReadComplete = True
                        End With
                    End If

                    ' Marks the data as ready but not yet sent, and the scan as complete and no
                    ' longer scanning.
                    With oStatus
                        .DataReady = True
                        .DataSent = False
                        .isComplete = True
                        .isInitialised = True
                        .isScanning = False
                    End With

                    oStatus.DataReady = True
                    oStatus.StringStatus = "DataReady"

                    ' Export runs only for a rack whose codes passed the uniqueness check.
                    ExportData()
                Else
                    ' A repeated code makes the whole rack scan again by invoking the start-scan
                    ' handler directly.
                    mnuStartScan_Click(Nothing, Nothing)
                End If

                lblReads.Text = iReads.ToString
                lblNoReads.Text = iNoReads.ToString
                lblNoTubes.Text = iNoTubes.ToString
                ' The labels turn red only when fewer codes were read than expected. Nothing in
                ' this method sets them back to another colour.
                If CInt(lblReads.Text) < oRackDef.ExpectedTubes Then
                    lblReads.ForeColor = Color.Red
                    lblTubesReadText.ForeColor = Color.Red
                End If
                LogMessage("Scan Finished:   Read time: " & lbltickcount.Text & "   Rack ID: " & lblRackID.Text)
                ShowStatus("Ready")
                LogMessage("Rack Results: " & iReads.ToString & " reads; " & iNoReads.ToString & " no reads; " & iNoTubes.ToString & " no tubes; " & oRackDef.ExpectedTubes.ToString & " expected reads")
                blScanning = False

                'Check if the rack orientation is correct
                If mnuShowWrongOrientation.Checked = True Then
                    ' The sensor result is read in opposite senses. With A1 at the bottom right, a
                    ' true orientation value is reported as wrong; otherwise a false value is.
                    If mnuA1BottomRight.Checked = True Then
                        If CBool(SteribarSensor.RackOrientation) = True Then
                            MessageBox.Show("Rack Orientation is incorrect!", "VisionMate", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                            LogMessage("Rack Orientation is incorrect")
                        End If
                    Else
                        If Not SteribarSensor.RackOrientation Then
                            MessageBox.Show("Rack Orientation is incorrect!", "VisionMate", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                            LogMessage("Rack Orientation is incorrect")
                        End If
                    End If
                End If

                blScanning = False
                ' Manual start is allowed again only when auto scan is off.
                mnuStartScan.Enabled = Not (mnuEnableAutoScan.Checked)


            End If

        Catch ex As Exception
            ' Any exception is only traced. The flags already cleared above stay cleared.
            Trace.TraceError(System.Reflection.MethodBase.GetCurrentMethod().Name & Now.ToString & " Error is: " & ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Asks the filter graph to unload its configuration. Errors are traced and not passed on.
    ''' </summary>
    Private Sub UnloadConfig()
        Try
            Dim MVSCFilterGraph As ElvoNo.IMVSCFilterGraph = CType(mvSmart.GetOcx(), ElvoNo.IMVSCFilterGraph)
            MVSCFilterGraph.UnloadConfig()
            MVSCFilterGraph = Nothing
            GC.Collect()
        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodBase.GetCurrentMethod().Name & Now.ToString & " Error is: " & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Copies aRack into a new array indexed by column, then row, with the row order reversed.
    ''' Returns Nothing if the copy throws.
    ''' </summary>
    Private Function GetRemoting2DData() As String(,)
        Try
            Dim iCols As Integer = oRackDef.NumOfColumns
            Dim iRows As Integer = oRackDef.NumOfRows
            Dim iCol As Integer = 0
            Dim iRow As Integer = 0

            Dim aRackBack(iCols - 1, iRows - 1) As String

            For iCol = 0 To iCols - 1
                For iRow = 0 To iRows - 1
                    ' With 8 rows, aRackBack(c, 0) takes aRack(c, 7) and aRackBack(c, 7) takes
                    ' aRack(c, 0).
                    aRackBack(iCol, iRow) = aRack(iCol, iRows - 1 - iRow)
                Next
            Next

            Return aRackBack

        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodBase.GetCurrentMethod().Name() & Now.ToString & " Error is: " & ex.ToString)
            GetRemoting2DData = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Flattens the rack column by column, reversing the rows within each column. The array is
    ''' sized by NumOfCodes, so it must be at least columns × rows or the index runs past the end
    ''' and the Catch returns Nothing.
    ''' </summary>
    Private Function GetRemoting1DData() As String()
        Try
            Dim aRackBack(oRackDef.NumOfCodes - 1) As String

            Dim iLastCol As Integer = oRackDef.NumOfColumns - 1
            Dim iLastRow As Integer = oRackDef.NumOfRows - 1
            Dim iCol As Integer = 0
            Dim iRow As Integer = 0
            Dim iIndex As Integer = 0

            For iCol = 0 To iLastCol

                For iRow = 0 To iLastRow
                    ' With 8 rows, iIndex = col × 8 + iRow. For example, index 9 is column 1, iRow
                    ' 1, which reads aRack(1, 6).
                    aRackBack(iIndex) = aRack(iCol, iLastRow - iRow)
                    iIndex += 1
                Next

            Next
            Return aRackBack

        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Returns True unless a real code appears in two cells. Repeats of the no-read text, the
    ''' no-tube text, "Empty" or an empty string are allowed. For example, two cells both holding
    ''' the no-read text still give True, while two cells with the same decoded code give False.
    ''' </summary>
    Private Function CheckUnique()
        Try
            Dim newht As New Hashtable
            Dim blHashtable As Boolean = True


            For Each code As String In aRack
                ' Hashtable rejects a Nothing key, so a Nothing cell throws here and the Catch
                ' returns False, which leads the caller to rescan.
                If Not newht.Contains(code) Then
                    newht.Add(code, code)
                Else
                    If Not code = txtNoReadText.Text AndAlso Not code = txtNoTubeText.Text AndAlso Not code = "Empty" AndAlso code.Length > 0 Then
                        blHashtable = False
                        Exit For
                    End If
                End If
            Next
            Return blHashtable

        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodBase.GetCurrentMethod().Name() & Now.ToString & " Error is: " & ex.ToString)
            Return False
        End Try
    End Function


#End Region

#Region " Select Rack Manufacturer "


    ''' <summary>
    ''' Selecting Abgene removes the glass-tube size, picks the Abgene camera config that matches
    ''' the code count, and enables rack-orientation detection.
    ''' </summary>
    Private Sub radAbgene_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radAbgene.CheckedChanged
        Try
            If radAbgene.Checked = True Then

                oRackDef.Manufacturer = "Abgene"
                If cboRackSize.Items.Contains("96 Glass Tubes") Then
                    cboRackSize.Items.Remove("96 Glass Tubes")
                End If

                ' A code count other than 24, 48 or 96 leaves oCamConfigCurrent as it was.
                Select Case oRackDef.NumOfCodes
                    Case Is = 24
                        oCamConfigCurrent = oCamConfigAbgene24
                    Case Is = 48
                        oCamConfigCurrent = oCamConfigAbgene48
                    Case Is = 96
                        oCamConfigCurrent = oCamConfigAbgene96
                End Select
                With oCamConfigCurrent
                    ' An exposure of -1 marks a config that has never been set. It gets default
                    ' values here, and configs already set are left untouched.
                    If .Exposure = -1 Then
                        Select Case oRackDef.NumOfCodes
                            Case Is = 48
                                .Exposure = 50000
                                .Gain = 3000
                                .XOffset = 18
                                .YOffset = 40
                                .XSize = 2024
                                .YSize = 1364
                            Case Is = 24
                                .Exposure = 50000
                                .Gain = 3000
                                .XOffset = 18
                                .YOffset = 40
                                .XSize = 2024
                                .YSize = 1364
                            Case Else
                                .Exposure = 50000
                                .Gain = 3000
                                .XOffset = 18
                                .YOffset = 40
                                .XSize = 2024
                                .YSize = 1364
                        End Select
                    End If
                End With
                ' Shows the chosen config in the property grid and redraws the region grid when
                ' that picture is visible.
                pgCamConfig.SelectedObject = oCamConfigCurrent
                If picROI.Visible = True Then ShowUpdateGrid()

                ShowStatus("Load Rack Required")
                ' Loading is re-enabled only while no scan is running.
                If blScanning = False Then
                    btnLoad.Enabled = True
                    mnuSystemLoad.Enabled = True
                End If

                mnuEnableAutoRackOrientation.Checked = True
                mnuEnableAutoRackOrientation.Enabled = True
            End If
        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodBase.GetCurrentMethod().Name() & Now.ToString & " Error is: " & ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Selecting Matrix is the only case that offers the "96 Glass Tubes" size. For 96 codes, the
    ''' size index picks between the glass and plastic configs.
    ''' </summary>
    Private Sub radMatrix_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radMatrix.CheckedChanged
        Try
            If radMatrix.Checked = True Then

                oRackDef.Manufacturer = "Matrix"
                If cboRackSize.Items.Contains("96 Glass Tubes") = False Then
                    cboRackSize.Items.Add("96 Glass Tubes")
                End If

                Select Case oRackDef.NumOfCodes
                    Case Is = 24
                        oCamConfigCurrent = oCamConfigMatrix24
                    Case Is = 48
                        oCamConfigCurrent = oCamConfigMatrix48
                    Case Is = 96

                        ' Index 3 is treated as the glass-tube size, which relies on that item
                        ' sitting at position 3 in the combo list.
                        If cboRackSize.SelectedIndex = 3 Then
                            ' 96 Glass Tube Racks
                            oCamConfigCurrent = oCamConfigMatrix96Glass
                        Else
                            ' 96 Plastic tube racks
                            oCamConfigCurrent = oCamConfigMatrix96
                        End If

                End Select
                With oCamConfigCurrent
                    ' Matrix defaults use exposure 40837 and gain 10000, where Abgene uses 50000
                    ' and 3000. Offsets and sizes are the same.
                    If .Exposure = -1 Then
                        Select Case oRackDef.NumOfCodes
                            Case Is = 48
                                .Exposure = 40837
                                .Gain = 10000
                                .XOffset = 18
                                .YOffset = 40
                                .XSize = 2024
                                .YSize = 1364
                            Case Is = 24
                                .Exposure = 40837
                                .Gain = 10000
                                .XOffset = 18
                                .YOffset = 40
                                .XSize = 2024
                                .YSize = 1364
                            Case Else
                                .Exposure = 40837
                                .Gain = 10000

                                If cboRackSize.SelectedIndex = 3 Then
                                    ' 96 Glass Tube Racks
                                    .XOffset = 18
                                    .YOffset = 40
                                    .XSize = 2024
                                    .YSize = 1364
                                Else
                                    .XOffset = 18
                                    .YOffset = 40
                                    .XSize = 2024
                                    .YSize = 1364
                                End If

                        End Select
                    End If
                End With
                pgCamConfig.SelectedObject = oCamConfigCurrent
                If picROI.Visible = True Then ShowUpdateGrid()

                ShowStatus("Load Rack Required")
                If blScanning = False Then
                    btnLoad.Enabled = True
                    mnuSystemLoad.Enabled = True
                End If
                mnuEnableAutoRackOrientation.Checked = True
                mnuEnableAutoRackOrientation.Enabled = True
            End If
        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodBase.GetCurrentMethod().Name() & Now.ToString & " Error is: " & ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Selecting Nunc removes the glass-tube size and picks the Nunc config by code count. Unlike
    ''' the other two manufacturers, it turns automatic rack orientation off and disables it.
    ''' </summary>
    Private Sub radNunc_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radNunc.CheckedChanged

        Try
            If radNunc.Checked = True Then

                oRackDef.Manufacturer = "Nunc"
                If cboRackSize.Items.Contains("96 Glass Tubes") Then
                    cboRackSize.Items.Remove("96 Glass Tubes")
                End If

                Select Case oRackDef.NumOfCodes
                    Case Is = 24
                        oCamConfigCurrent = oCamConfigNunc24
                    Case Is = 48
                        oCamConfigCurrent = oCamConfigNunc48
                    Case Is = 96
                        oCamConfigCurrent = oCamConfigNunc96
                End Select
                With oCamConfigCurrent
                    If .Exposure = -1 Then
                        Select Case oRackDef.NumOfCodes
                            Case Is = 48
                                .Exposure = 40837
                                .Gain = 10000
                                .XOffset = 18
                                .YOffset = 40
                                .XSize = 2024
                                .YSize = 1364
                            Case Is = 24
                                .Exposure = 40837
                                .Gain = 10000
                                .XOffset = 18
                                .YOffset = 40
                                .XSize = 2024
                                .YSize = 1364
                            Case Else
                                .Exposure = 40837
                                .Gain = 10000
                                .XOffset = 18
                                .YOffset = 40
                                .XSize = 2024
                                .YSize = 1364
                        End Select
                    End If
                End With
                pgCamConfig.SelectedObject = oCamConfigCurrent
                If picROI.Visible = True Then ShowUpdateGrid()

                ShowStatus("Load Rack Required")
                If blScanning = False Then
                    btnLoad.Enabled = True
                    mnuSystemLoad.Enabled = True
                End If
                mnuEnableAutoRackOrientation.Checked = False
                mnuEnableAutoRackOrientation.Enabled = False
            End If

        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodBase.GetCurrentMethod().Name() & Now.ToString & " Error is: " & ex.ToString)
        End Try

    End Sub

#End Region

#Region " Scan Rack "

    ''' <summary>
    ''' Loading is delegated to LoadRack, and any error is only traced.
    ''' </summary>
    Private Sub mnuSystemLoad_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuSystemLoad.Click
        Try
            LoadRack()
        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodBase.GetCurrentMethod().Name() & Now.ToString & " Error is: " & ex.ToString)
        End Try
    End Sub

#End Region

#Region " Shutdown Rack "

    ''' <summary>
    ''' Closing the form drives the shutdown, so any cleanup runs in the form's close handling.
    ''' </summary>
    Private Sub mnuSystemShutdown_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuSystemShutdown.Click
        Try
            Me.Close()
        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodBase.GetCurrentMethod().Name() & Now.ToString & " Error is: " & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Turns off code-grid decoding and all four colour channels of the decoder filter.
    ''' </summary>
    Public Sub DisableDecoder()
        Try
            Dim MVSCFilterGraph As ElvoNo.IMVSCFilterGraph2 = CType(mvSmart.GetOcx(), ElvoNo.IMVSCFilterGraph2)
            Dim mDecoder As SteribarDecoder.CSteribarDecoder = CType(MVSCFilterGraph.GetFilter("Decoder"), SteribarDecoder.CSteribarDecoder)

            With mDecoder
                .DecodeCodeGrid = False
                .Enable(SteribarDecoder.enumColourFilter.eLuminance, False)
                .Enable(SteribarDecoder.enumColourFilter.eRed, False)
                .Enable(SteribarDecoder.enumColourFilter.eGreen, False)
                .Enable(SteribarDecoder.enumColourFilter.eBlue, False)
            End With
            mDecoder = Nothing
            MVSCFilterGraph = Nothing
            GC.Collect()
        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodBase.GetCurrentMethod().Name() & Now.ToString & " Error is: " & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Turns on only the luminance channel and code-grid decoding. The red, green and blue channels
    ''' keep whatever state they had, so after DisableDecoder they stay off.
    ''' </summary>
    Public Sub EnableDecoder()
        Try
            Dim MVSCFilterGraph As ElvoNo.IMVSCFilterGraph2 = CType(mvSmart.GetOcx(), ElvoNo.IMVSCFilterGraph2)
            Dim mDecoder As SteribarDecoder.CSteribarDecoder = CType(MVSCFilterGraph.GetFilter("Decoder"), SteribarDecoder.CSteribarDecoder)

            With mDecoder
                .Enable(SteribarDecoder.enumColourFilter.eLuminance, True)
                .DecodeCodeGrid = True
            End With
            mDecoder = Nothing
            MVSCFilterGraph = Nothing
            GC.Collect()
        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodBase.GetCurrentMethod().Name() & Now.ToString & " Error is: " & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Reconfigures the linear, crop, look-up and decoder filters for the current rack, then starts
    ''' the graph for another pass. Returns False only if getting the filter graph fails; errors
    ''' while setting filter properties are traced and the result is still True.
    ''' </summary>
    Public Function ResetDecoderMean() As Boolean
        Try
            Dim MVSCFilterGraph As ElvoNo.IMVSCFilterGraph2 = CType(mvSmart.GetOcx(), ElvoNo.IMVSCFilterGraph2)

            Console.WriteLine("Starting reset decoder mean")
            Try
                Dim linfilt As MVLinFilter.IMVLinFilter
                linfilt = CType(MVSCFilterGraph.GetFilter("Linear"), MVLinFilter.IMVLinFilter)
                ' The linear filter is set to directional mode with OR combination.
                ' timFinished_Tick later logs these two values.
                linfilt.FilterType = MVLinFilter.enumLinFilterType.eDirectional
                linfilt.CombinationMethod = MVLinFilter.enumLinFilterCombinationType.eOr

                linfilt = Nothing
                GC.Collect()

                Dim mCropFilter As MVCrop.IMVCrop
                mCropFilter = CType(MVSCFilterGraph.GetFilter("Crop"), MVCrop.IMVCrop)
                ' Crop offsets come from the camera config chosen by the manufacturer handlers, so
                ' a manufacturer must be selected first.
                mCropFilter.xOffset = oCamConfigCurrent.XOffset
                mCropFilter.yOffset = oCamConfigCurrent.YOffset
                mCropFilter = Nothing
                GC.Collect()

                ' The look-up table is inverted with a mark only when the rack is not a Remp rack.
                ' Remp racks leave the table as it was.
                If oRackDef.Remp = False Then
                    Dim mlut As MVLookUpTable.IMVLookUpTable
                    mlut = CType(MVSCFilterGraph.GetFilter("LookUp"), MVLookUpTable.IMVLookUpTable)
                    mlut.LUTMode = MVLookUpTable.enumMVLUTModeConstants.eMVLUTInvert
                    mlut.PutLUTMark(143, 253)
                    mlut = Nothing
                    GC.Collect()
                End If

                Dim mDecoder As SteribarDecoder.ISteribarDecoder5
                mDecoder = CType(MVSCFilterGraph.GetFilter("Decoder"), SteribarDecoder.ISteribarDecoder5)

                With mDecoder
                    ' ReleaseInterface is called before any decoder property is set.
                    .ReleaseInterface()

                    ' A Nunc rack with 48 codes is decoded on a 12 by 8 region grid. All other
                    ' racks use their own column and row counts.
                    If oRackDef.Nunc = True And oRackDef.NumOfCodes = 48 Then
                        .NumOfXRegions = 12
                        .NumOfYRegions = 8
                    Else
                        .NumOfXRegions = oRackDef.NumOfColumns
                        .NumOfYRegions = oRackDef.NumOfRows
                    End If

                    .DecodeCodeGrid = True

                    ' The decoder is told to expect the rack's expected-tube count, not its number
                    ' of cells.
                    .NumOfCodes = oRackDef.ExpectedTubes

                    .NumOfFrames = 1
                    .Fraction = 1
                    .Environment = 0
                    .SetColor(Color.White.R, Color.White.G, Color.White.B)
                    .LineWidth = 0
                    .OptimizeDotPeen = False
                    .BrightnessRectPercent = 1
                    .DrawBoundingRect = False
                End With
                mDecoder = Nothing
                GC.Collect()
                GC.Collect()


                Console.WriteLine("Finished Reset Decoder Mean")

                ' These flags are set before the graph starts, so the finish timer sees a fresh
                ' pass with blMeanFinished cleared.
                blGettingMeans = True
                blMeanFinished = False

                MVSCFilterGraph.Start()

                MVSCFilterGraph = Nothing
                GC.Collect()
            Catch ex As Exception
                ' Tracing this message first shows that the failure happened while filter
                ' properties were being set.
                Trace.TraceInformation("Setting Filter Properties")
                Trace.TraceError(System.Reflection.MethodBase.GetCurrentMethod().Name() & Now.ToString & " Error is: " & ex.ToString)
            End Try

            Return True
        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodBase.GetCurrentMethod().Name() & Now.ToString & " Error is: " & ex.ToString)
            Return False
        End Try
    End Function

#End Region

End Class
