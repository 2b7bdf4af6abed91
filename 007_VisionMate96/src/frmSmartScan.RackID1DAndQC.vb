' Handles the 1D rack-ID scanner and the rack QC checks for the scan form. The decoder callback
' stores each linear code and raises a flag; a timer tick then vets the code and shows it, and
' stops the capture graph after the first read. QCCheck resets the completion flags and runs the
' checker, which reports each check through its own result event. Each result handler marks its
' summary row in dgQuality and calls ShowFailedTubes for every failing tube position. LogMessage
' puts every event at the top of the on-screen log.
Option Explicit On

Imports System.Data.Odbc
Imports System.Environment
Imports System.Threading
Imports ElvoNo
Imports MVVideoSourceControl
Imports SteribarDecoder
Imports System.Runtime.InteropServices
Imports MVGrabber


Partial Public Class frmSmartScan
    Inherits System.Windows.Forms.Form

#Region "1D Code"

    ''' <summary>
    ''' Releases the linear decoder filter's interface before stopping the graph. The inner Try lets
    ''' a failure while stopping be logged apart from a failure while getting the graph or the
    ''' filter.
    ''' </summary>
    Private Sub StopGraph1D()
        Try
            Dim MGraph As IMVSCFilterGraph2 = DirectCast(mv1D.GetOcx, IMVSCFilterGraph2)
            Dim SteribarDecode As SteribarDecoder.CSteribarDecoder = DirectCast(MGraph.GetFilter("Linear Decoder"), CSteribarDecoder)
            SteribarDecode.ReleaseInterface()
            SteribarDecode = Nothing
            GC.Collect()
            Try
                ' Any state above stopped is stopped, so calling this on a graph that is already
                ' stopped does nothing.
                If MGraph.State > IMVSC_GRAPH_STATE.IMVSC_GRAPH_STATE_STOPPED Then
                    MGraph.Stop()
                End If
                MGraph = Nothing
                GC.Collect()
            Catch ex As Exception
                Trace.TraceError(System.Reflection.MethodBase.GetCurrentMethod.Name & DateTime.Now.ToString & " Error is: " & ex.ToString)
            End Try
        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodBase.GetCurrentMethod.Name & DateTime.Now.ToString & " Error is: " & ex.ToString)
        End Try

    End Sub
    Private Sub StartGraph1D()
        Try
            Dim MGraph As IMVSCFilterGraph2 = DirectCast(mv1D.GetOcx, IMVSCFilterGraph2)
            ' Starts the graph only while it is below running, so calling this again on a running
            ' graph does nothing.
            If MGraph.State < IMVSC_GRAPH_STATE.IMVSC_GRAPH_STATE_RUNNING Then
                MGraph.Start()
            End If
            MGraph = Nothing
            GC.Collect()
        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodBase.GetCurrentMethod.Name & DateTime.Now.ToString & " Error is: " & ex.ToString)
        End Try
    End Sub

    Private Sub UnloadConfig1D()
        ' The cast sits outside the Try blocks, so a failure to get the graph goes to the caller
        ' rather than to the trace log.
        Dim MGraph As IMVSCFilterGraph2 = DirectCast(mv1D.GetOcx, IMVSCFilterGraph2)
        Try
            If MGraph.State > IMVSC_GRAPH_STATE.IMVSC_GRAPH_STATE_STOPPED Then
                ' The linear timer is switched off before the graph stops. It is only touched when
                ' the graph was active.
                timLinear.Enabled = False
                MGraph.Stop()
            End If
        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodBase.GetCurrentMethod.Name & DateTime.Now.ToString & " Error is: " & ex.ToString)
        End Try
        ' This is a separate Try, so the configuration is unloaded even if stopping the graph
        ' threw.
        Try
            MGraph.UnloadConfig()
        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodBase.GetCurrentMethod.Name & DateTime.Now.ToString & " Error is: " & ex.ToString)
        End Try
        If MGraph IsNot Nothing Then MGraph = Nothing
        GC.Collect()
        LogMessage("1D Scanner stopped")
    End Sub
    ''' <summary>
    ''' The callback only records the code, its subtype and a flag. Vetting the code, updating the
    ''' label and stopping the graph all happen later in tim1D_Tick.
    ''' </summary>
    Private Sub o1DCallback_NewCode(ByVal sCodeString As String, ByVal iCodeSubType As Integer) Handles o1DCallback.NewCode
        Try
            s1DRackID = sCodeString
            i1DCodeType = iCodeSubType
            bl1DGotCode = True
        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodBase.GetCurrentMethod.Name & DateTime.Now.ToString & " Error is: " & ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Accepts the last decoded code only when the 1D rack ID menu option is checked and the code's
    ''' symbology is enabled in o1DConfig. A subtype outside 1 to 7 leaves blCheckBit False, so the
    ''' code is silently ignored.
    ''' </summary>
    Private Sub SetRackID1D()
        Try
            If mnuRackID1D.Checked Then
                Dim blCheckBit As Boolean = False
                Select Case i1DCodeType
                    Case 1
                        If o1DConfig.Code128 Then blCheckBit = True
                    Case 2
                        If o1DConfig.Code39 Then blCheckBit = True
                    Case 3
                        If o1DConfig.Codabar Then blCheckBit = True
                    Case 4
                        If o1DConfig.Interleaved2Of5 Then blCheckBit = True
                    Case 5
                        If o1DConfig.EANUPC Then blCheckBit = True
                    Case 6
                        If o1DConfig.EAN8 Then blCheckBit = True
                    Case 7
                        If o1DConfig.UPCE Then blCheckBit = True
                End Select
                If blCheckBit Then
                    ' With fixed length on, only an exact match is shown. For example, with
                    ' ExpectedLength 10, a 9-character read is dropped without a log entry and the
                    ' label keeps its old text.
                    If o1DConfig.FixedLength Then
                        If s1DRackID.Length = o1DConfig.ExpectedLength Then
                            LogMessage("1D Scanner read" & s1DRackID)
                            lblRackID.Text = s1DRackID
                        End If
                    Else
                        LogMessage("1D Scanner read" & s1DRackID)
                        lblRackID.Text = s1DRackID
                    End If
                End If
            End If
        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodBase.GetCurrentMethod.Name & DateTime.Now.ToString & " Error is: " & ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Polls the flag set by o1DCallback_NewCode. The flag is cleared first, so each code is
    ''' handled once. The graph is then stopped, so one scan yields a single rack ID until the graph
    ''' is started again.
    ''' </summary>
    Private Sub tim1D_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tim1D.Tick
        Try
            If bl1DGotCode Then
                bl1DGotCode = False
                SetRackID1D()
                StopGraph1D()
            End If
        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodBase.GetCurrentMethod.Name & DateTime.Now.ToString & " Error is: " & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Starts a QC pass. Each completion flag is set to the inverse of its enable setting, so a
    ''' disabled check counts as done at once and an enabled one starts False. The check text,
    ''' density array and rack array are then handed over before CheckRack runs.
    ''' </summary>
    Private Sub QCCheck()
        Try
            With oQCComplete
                .Reset()
                .blDensity = Not oQCCheck.CodeCheckDensity
                .blLength = Not oQCCheck.CodeCheckLength
                .blMask = Not oQCCheck.CodeCheckMask
                .blPrefix = Not oQCCheck.CodeCheckPrefix
                .blSequential = Not oQCCheck.CodeCheckSequential
                .blStart = True
            End With
            With oQCCheck
                .NoReadText = txtNoReadText.Text
                .NoTubeText = txtNoTubeText.Text
                .aDensity = aRackDensity
                .Rack = aRack
                .CheckRack()
            End With
        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodBase.GetCurrentMethod.Name & DateTime.Now.ToString & " Error is: " & ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Creates new checker and completion objects each time the option is checked, so earlier QC
    ''' settings and results are discarded. The QC and Quality tabs are added or removed only for
    ''' admins, and only when they are absent or present.
    ''' </summary>
    Private Sub mnuOptionsQC_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuOptionsQC.CheckStateChanged
        Try
            If mnuOptionsQC.Checked Then
                oQCCheck = New cQuality()
                oQCComplete = New cQCComplete()
                If tabExport.TabPages.IndexOf(tabQC) = -1 AndAlso blAdmin Then
                    tabExport.TabPages.Add(tabQC)
                End If
                If TabControl1.TabPages.IndexOf(tabQuality) = -1 AndAlso blAdmin Then
                    TabControl1.TabPages.Add(tabQuality)
                End If
                ' The new checker goes through GetProperties before the property grid shows it.
                GetProperties(oQCCheck, "")
                pgQC.SelectedObject = oQCCheck
            Else
                If tabExport.TabPages.IndexOf(tabQC) > -1 AndAlso blAdmin Then
                    tabExport.TabPages.Remove(tabQC)
                End If
                If TabControl1.TabPages.IndexOf(tabQuality) > -1 AndAlso blAdmin Then
                    TabControl1.TabPages.Remove(tabQuality)
                End If
                pgQC.SelectedObject = Nothing
                ' After this the checker and the completion object are Nothing, so QCCheck would
                ' fail into its own Catch until QC is switched on again.
                oQCCheck = Nothing
                oQCComplete = Nothing
            End If
        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodBase.GetCurrentMethod.Name & DateTime.Now.ToString & " Error is: " & ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' On a pass, only the "Density" summary row is marked green. On a failure, every non-Nothing
    ''' entry of retDensityErrors is counted, listed and highlighted.
    ''' </summary>
    Private Sub oQCCheck_DensityCheckResult(ByVal blPassed As Boolean) Handles oQCCheck.DensityCheckResult
        Try
            If blPassed Then
                For Each dgRow As DataGridViewRow In dgQuality.Rows
                    If dgRow.Cells(0).Value = "Density" Then
                        dgRow.Cells(1).Value = "Pass"
                        dgRow.Cells(1).Style.ForeColor = Color.Green
                        Exit For
                    End If
                Next
            Else
                Dim idx As Integer = 0
                Dim sTubes As String = "Tube Locations: "
                Dim idxY As Integer = 0
                Dim idxX As Integer = 0
                For idxY = 0 To oQCCheck.retDensityErrors.GetUpperBound(0)
                    For idxX = 0 To oQCCheck.retDensityErrors.GetUpperBound(1)
                        If Not IsNothing(oQCCheck.retDensityErrors(idxY, idxX)) Then
                            idx = idx + 1
                            ' The row index becomes a letter and the column index a 1-based
                            ' number. For example, idxY 1 and idxX 4 give "B5;".
                            sTubes = sTubes & Chr(Asc("A") + idxY).ToString & (idxX + 1).ToString & ";"
                            ' The column is mirrored against the array's upper bound before it is
                            ' passed as iTubeY. For example, with an upper bound of 11, idxX 4
                            ' becomes 7. The row index goes in as iTubeX.
                            ShowFailedTubes(idxY, (oQCCheck.retDensityErrors.GetUpperBound(1) - idxX), " failed Density;")
                        End If
                    Next
                Next
                For Each dgRow As DataGridViewRow In dgQuality.Rows
                    If dgRow.Cells(0).Value = "Density" Then
                        dgRow.Cells(1).Value = idx.ToString & " failed"
                        dgRow.Cells(1).Style.ForeColor = Color.Red
                        dgRow.Cells(2).Value = sTubes
                        Exit For

                    End If
                Next
            End If
            ' Only this handler sets its completion flag among the result handlers shown.
            oQCComplete.blDensity = True
        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodBase.GetCurrentMethod.Name & DateTime.Now.ToString & " Error is: " & ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Styles the cell at row iTubeY and column iTubeX of dgQuality, and logs it with iTubeY as the
    ''' letter and iTubeX + 1 as the number. Each call assigns a fresh style, so earlier styling on
    ''' that cell is replaced. The reason is appended to the tooltip, so several failures on one
    ''' tube build up there.
    ''' </summary>
    Private Sub ShowFailedTubes(ByVal iTubeX As Integer, ByVal iTubeY As Integer, ByVal sFailReason As String)
        Try
            Me.LogMessage("QC Check Failure: Tube " & Chr(Asc("A") + iTubeY) & (iTubeX + 1).ToString & " " & sFailReason)
            Dim dgStyle As New DataGridViewCellStyle
            dgStyle.ForeColor = Color.Red
            dgStyle.BackColor = Color.Yellow
            Dim fFont = New System.Drawing.Font("microsoft sans serif", 6.5!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point)
            ' Layout is suspended while the style, font and tooltip change, then resumed.
            dgQuality.SuspendLayout()
            With dgQuality.Rows(iTubeY).Cells(iTubeX)
                .Style = dgStyle
                .Style.Font = fFont
                .ToolTipText = .ToolTipText & sFailReason
            End With
            dgQuality.ResumeLayout()
        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodBase.GetCurrentMethod.Name & DateTime.Now.ToString & " Error is: " & ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Same scheme as the density handler, using retLengthErrors and the "Length" summary row. The
    ''' same mirrored-column call to ShowFailedTubes is used.
    ''' </summary>
    Private Sub oQCCheck_LengthCheckResult(ByVal blPassed As Boolean) Handles oQCCheck.LengthCheckResult
        Try
            If blPassed Then
                For Each dgRow As DataGridViewRow In dgQuality.Rows
                    If dgRow.Cells(0).Value = "Length" Then
                        dgRow.Cells(1).Value = "Pass"
                        dgRow.Cells(1).Style.ForeColor = Color.Green
                        Exit For
                    End If
                Next
            Else
                Dim idx As Integer = 0
                Dim sTubes As String = "Tube Locations: "
                Dim idxY As Integer = 0
                Dim idxX As Integer = 0
                For idxY = 0 To oQCCheck.retLengthErrors.GetUpperBound(0)
                    For idxX = 0 To oQCCheck.retLengthErrors.GetUpperBound(1)
                        If Not IsNothing(oQCCheck.retLengthErrors(idxY, idxX)) Then
                            idx = idx + 1
                            sTubes = sTubes & Chr(Asc("A") + idxY).ToString & (idxX + 1).ToString & ";"
                            ' For example, with an upper bound of 11, a failure at idxX 0 is drawn
                            ' at index 11.
                            ShowFailedTubes(idxY, (oQCCheck.retLengthErrors.GetUpperBound(1) - idxX), " failed length;")
                        End If
                    Next
                Next
                For Each dgRow As DataGridViewRow In dgQuality.Rows
                    If dgRow.Cells(0).Value = "Length" Then
                        dgRow.Cells(1).Value = idx.ToString & " failed"
                        dgRow.Cells(1).Style.ForeColor = Color.Red
                        dgRow.Cells(2).Value = sTubes
                        Exit For

                    End If
                Next
            End If
        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodBase.GetCurrentMethod.Name & DateTime.Now.ToString & " Error is: " & ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Same scheme again, using retMaskErrors and the "Mask" summary row.
    ''' </summary>
    Private Sub oQCCheck_MaskCheckResult(ByVal blPassed As Boolean) Handles oQCCheck.MaskCheckResult
        Try
            If blPassed Then
                For Each dgRow As DataGridViewRow In dgQuality.Rows
                    If dgRow.Cells(0).Value = "Mask" Then
                        dgRow.Cells(1).Value = "Pass"
                        dgRow.Cells(1).Style.ForeColor = Color.Green
                        Exit For
                    End If
                Next
            Else
                Dim idx As Integer = 0
                Dim sTubes As String = "Tube Locations: "
                Dim idxY As Integer = 0
                Dim idxX As Integer = 0
                For idxY = 0 To oQCCheck.retMaskErrors.GetUpperBound(0)
                    For idxX = 0 To oQCCheck.retMaskErrors.GetUpperBound(1)
                        If Not IsNothing(oQCCheck.retMaskErrors(idxY, idxX)) Then
                            idx = idx + 1
                            ' For example, idxY 0 and idxX 0 add "A1;" to the list in column 2 of
                            ' the summary row.
                            sTubes = sTubes & Chr(Asc("A") + idxY).ToString & (idxX + 1).ToString & ";"
                            ShowFailedTubes(idxY, (oQCCheck.retMaskErrors.GetUpperBound(1) - idxX), " failed mask;")
                        End If
                    Next
                Next
                For Each dgRow As DataGridViewRow In dgQuality.Rows
                    If dgRow.Cells(0).Value = "Mask" Then
                        dgRow.Cells(1).Value = idx.ToString & " failed"
                        dgRow.Cells(1).Style.ForeColor = Color.Red
                        dgRow.Cells(2).Value = sTubes
                        Exit For

                    End If
                Next
            End If
        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodBase.GetCurrentMethod.Name & DateTime.Now.ToString & " Error is: " & ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Same scheme, using retPrefixErrors and the "Prefix" summary row.
    ''' </summary>
    Private Sub oQCCheck_PrefixCheckResult(ByVal blPassed As Boolean) Handles oQCCheck.PrefixCheckResult
        Try
            If blPassed Then
                For Each dgRow As DataGridViewRow In dgQuality.Rows
                    If dgRow.Cells(0).Value = "Prefix" Then
                        dgRow.Cells(1).Value = "Pass"
                        dgRow.Cells(1).Style.ForeColor = Color.Green
                        Exit For
                    End If
                Next
            Else
                Dim idx As Integer = 0
                Dim sTubes As String = "Tube Locations: "
                Dim idxY As Integer = 0
                Dim idxX As Integer = 0
                For idxY = 0 To oQCCheck.retPrefixErrors.GetUpperBound(0)
                    For idxX = 0 To oQCCheck.retPrefixErrors.GetUpperBound(1)
                        If Not IsNothing(oQCCheck.retPrefixErrors(idxY, idxX)) Then
                            idx = idx + 1
                            ' idx counts every non-Nothing entry, and the summary shows it as "<n>
                            ' failed".
                            sTubes = sTubes & Chr(Asc("A") + idxY).ToString & (idxX + 1).ToString & ";"
                            ShowFailedTubes(idxY, (oQCCheck.retPrefixErrors.GetUpperBound(1) - idxX), " failed prefix;")
                        End If
                    Next
                Next
                For Each dgRow As DataGridViewRow In dgQuality.Rows
                    If dgRow.Cells(0).Value = "Prefix" Then
                        dgRow.Cells(1).Value = idx.ToString & " failed"
                        dgRow.Cells(1).Style.ForeColor = Color.Red
                        dgRow.Cells(2).Value = sTubes
                        Exit For
                    End If
                Next
            End If
        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodBase.GetCurrentMethod.Name & DateTime.Now.ToString & " Error is: " & ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' On a pass, the "Sequential" row turns green. A failure carries no per-tube array, so the
    ''' summary gets "Fail" without a count or a location list.
    ''' </summary>
    Private Sub oQCCheck_SequentialCheckResult(ByVal blPassed As Boolean) Handles oQCCheck.SequentialCheckResult
        Try
            If blPassed Then
                For Each dgRow As DataGridViewRow In dgQuality.Rows
                    If dgRow.Cells(0).Value = "Sequential" Then
                        dgRow.Cells(1).Value = "Pass"
                        dgRow.Cells(1).Style.ForeColor = Color.Green
                        Exit For
                    End If
                Next
            Else
                ' Every cell of dgQuality is passed to ShowFailedTubes with its column index as
                ' iTubeX and its row index as iTubeY. Every cell is therefore highlighted, and its
                ' tooltip gets the sequential reason.
                For Each dgRow As DataGridViewRow In dgQuality.Rows
                    For Each dgCell As DataGridViewCell In dgRow.Cells
                        ShowFailedTubes(dgCell.ColumnIndex, dgCell.RowIndex, "failed sequential;")
                    Next
                Next
                For Each dgRow As DataGridViewRow In dgQuality.Rows
                    If dgRow.Cells(0).Value = "Sequential" Then
                        dgRow.Cells(1).Value = "Fail"
                        dgRow.Cells(1).Style.ForeColor = Color.Red
                        Exit For
                    End If
                Next
            End If
        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodBase.GetCurrentMethod.Name & DateTime.Now.ToString & " Error is: " & ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Each row gets an equal share of the client height below the headers. The divisor adds 0.05
    ''' to the row count so the rows come out slightly short of the full height. For example, with a
    ''' 400-pixel client, a 20-pixel header and 8 rows, 380 / 8.05 ≈ 47.2, rounded to 47.
    ''' </summary>
    Private Sub dg_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles dg.Resize
        Try
            'Set the height of each row to the same height (divide the client height of the grid
            'by the total number of rows)
            With dg
                ' An empty grid returns early, so the division never runs with zero rows.
                If .Rows.Count < 1 Then Exit Sub
                Dim ClientSize As Size = .ClientSize
                For Each Row As DataGridViewRow In .Rows
                    Row.Height = (ClientSize.Height - .ColumnHeadersHeight) / (.Rows.Count + 0.05)
                Next
            End With
            GC.Collect()
        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodBase.GetCurrentMethod.Name & DateTime.Now.ToString & " Error is: " & ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Does the same equal-height sizing as dg_Resize, applied to dgQuality. For example, with 12
    ''' rows, a 500-pixel client and a 25-pixel header, 475 / 12.05 ≈ 39.4 gives 39.
    ''' </summary>
    Private Sub dgQuality_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgQuality.Resize
        Try
            'Set the height of each row to the same height (divide the client height of the grid
            'by the total number of rows)
            With dgQuality
                If .Rows.Count < 1 Then Exit Sub
                Dim ClientSize As Size = .ClientSize
                For Each Row As DataGridViewRow In .Rows
                    Row.Height = (ClientSize.Height - .ColumnHeadersHeight) / (.Rows.Count + 0.05)
                Next
            End With
            GC.Collect()
        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodBase.GetCurrentMethod.Name & DateTime.Now.ToString & " Error is: " & ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Each entry is stamped with the current time as year-month-day followed by 24-hour time. It
    ''' is put in front of the existing text, so the newest message is always at the top of txtLog.
    ''' </summary>
    Private Sub LogMessage(ByVal sMessage As String)
        Try
            ' The user ID is read from the label at the moment of logging.
            sMessage = Now.ToString("yyyyMMdd HH:mm:ss") & " " & sMessage & " User ID: " & lblUserID.Text
            txtLog.Text = sMessage & vbCrLf & txtLog.Text
        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodBase.GetCurrentMethod.Name & Now.ToString & " Error is: " & ex.ToString)
        End Try
    End Sub
#End Region


End Class
