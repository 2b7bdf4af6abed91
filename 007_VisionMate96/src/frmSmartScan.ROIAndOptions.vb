' Lets the user set the camera's region of interest by dragging a rectangle over a captured frame,
' and holds assorted option, timer and callback handlers for the scanner form. A timer polls for a
' saved ROI bitmap, shows it flipped in picROI and records the frame size. That frame size is the
' scale used to convert between picture-box coordinates in DragRect and camera pixels in
' oCamConfigCurrent: mouse-up converts to pixels, ShowUpdateGrid converts back and repaints.
' Several options are stored only as the existence of marker files in the application folder.
' Other handlers pick per-rack camera defaults, jitter the crop offsets of a running graph and
' reorder tube contrast results.
Option Explicit On

Imports System
Imports System.IO
Imports System.Reflection
Imports System.Threading
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports ElvoNo
Imports MVLookUpTable
Imports MVCrop
Imports MVGrabber
Imports GemBox.Spreadsheet

Partial Public Class frmSmartScan
	Inherits System.Windows.Forms.Form

	Public Delegate Sub ReceiveLibCallback(ByVal message As String)
	Public Delegate Sub GraphLoadedEventHandler()

	Private Sub picROI_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picROI.MouseUp
		Try
			If e.Button = MouseButtons.Left Then
				' Only a left-button release ends a drag or resize, but the config update below
				' runs for any button.
				RectDragging = False
				RectResizing = False
				picROI.Invalidate()
			End If

			' Converts the rectangle to camera pixels using frame size over control size. For
			' example, a 2048-wide frame in a 512-wide box gives a scale of 4, so Left 10.3
			' becomes 41.2, formatted as "41.20", and CInt rounds it to 41 (halves go to the even
			' integer).
			With oCamConfigCurrent
				.XOffset = CInt((DragRect.Left * (frameWidth / picROI.Width)).ToString("00.00"))
				.XSize = CInt((DragRect.Width * (frameWidth / picROI.Width)).ToString("00.00"))
				.YSize = CInt((DragRect.Height * (frameHeight / picROI.Height)).ToString("00.00"))
				.YOffset = CInt((DragRect.Top * (frameHeight / picROI.Height)).ToString("00.00"))
			End With

			' Refreshes the property grid so it shows the new offsets and sizes.
			pgCamConfig.Refresh()

			' A changed ROI invalidates the loaded rack, so loading is offered again unless a scan
			' is running.
			ShowStatus("Load Rack Required")

			If Not blScanning Then
				btnLoad.Enabled = True
				mnuSystemLoad.Enabled = True
			End If

		Catch ex As Exception
			Trace.TraceError(MethodInfo.GetCurrentMethod.ToString & " Error is: " & ex.ToString)
		End Try
	End Sub

	Private Sub picROI_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles picROI.Paint
		Try

			' Skips drawing until timROI_Tick has supplied a frame; the pens it uses are also
			' created there.
			If picROI.Image Is Nothing Then
				Exit Sub
			End If

			With e.Graphics
				' Outside the rectangle it draws a solid outline with no handles; inside, a dashed
				' outline plus white adornment handles. The red grid is drawn in both cases.
				If MouseInRect = False Then
					.DrawRectangle(LinePen(0), _
								   DragRect.X, _
								   DragRect.Y, _
								   DragRect.Width, _
								   DragRect.Height)
					.DrawRectangles(System.Drawing.Pens.Red, Grid)
					Exit Sub
				End If

				.DrawRectangle(LinePen(1), _
							   DragRect.X, _
							   DragRect.Y, _
							   DragRect.Width, _
							   DragRect.Height)

				'Draw the adornments
				.DrawRectangles(System.Drawing.Pens.White, Adornments)

				.DrawRectangles(System.Drawing.Pens.Red, Grid)
			End With

		Catch ex As Exception
			Trace.TraceError(MethodInfo.GetCurrentMethod.ToString & " Error is: " & ex.ToString)
		End Try
	End Sub

	Private Sub ShowUpdateGrid()
		With oCamConfigCurrent
			' Inverse of the mouse-up mapping: with a scale of 4, an XOffset of 34 pixels puts the
			' rectangle at 8.5 in the picture box.
			DragRect.X = CSng(.XOffset / (frameWidth / picROI.Width))
			DragRect.Width = CSng(.XSize / (frameWidth / picROI.Width))
			DragRect.Height = CSng(.YSize / (frameHeight / picROI.Height))
			DragRect.Y = CSng(.YOffset / (frameHeight / picROI.Height))
		End With

		' Adornments and grid depend on DragRect, so they must be recomputed after it moves and
		' before the repaint.
		CalcAdornments()
		CalcGrid()

		' Applies double-buffered user painting to the form itself.
		Me.SetStyle(ControlStyles.UserPaint Or _
					ControlStyles.ResizeRedraw Or _
					ControlStyles.AllPaintingInWmPaint Or _
					ControlStyles.DoubleBuffer, True)

		picROI.Invalidate()
	End Sub

	Private Sub timROI_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timROI.Tick
		Dim oFile As System.IO.FileInfo
		Dim oImage As System.Drawing.Bitmap

		Try
			' Polls until the ROI bitmap file appears in the config folder; nothing happens on
			' ticks before that.
			oFile = New FileInfo(sConfigFolder(False) & "\ROIImage000001.bmp")

			If oFile.Exists Then
				' The timer is stopped first so that the frame is loaded only once.
				timROI.Enabled = False

				blSettingROI = False

				' Read through a stream, so the file is not locked while this bitmap is in use.
				oImage = New Bitmap(New MemoryStream(File.ReadAllBytes(sConfigFolder(False) & "\ROIImage000001.bmp")))
				' The frame is flipped vertically before display, so the ROI rectangle is drawn
				' over the flipped image.
				oImage.RotateFlip(RotateFlipType.RotateNoneFlipY)
				' Frame size must be set before ShowUpdateGrid, which divides by it to scale the
				' rectangle.
				frameWidth = oImage.Width
				frameHeight = oImage.Height

				picROI.Image = oImage
				picROI.Visible = True
				picROI.BringToFront()

				' Only the local reference is cleared; picROI keeps the bitmap.
				oImage = Nothing

				BackBrush = New SolidBrush(Color.FromArgb(128, SystemColors.Highlight))

				' Index 0 is the solid pen and index 1 the dashed one (5 on, 3 off), matching the
				' choice made in picROI_Paint.
				LinePen(0) = New Pen(Color.Red)
				LinePen(1) = New Pen(Color.Red)
				LinePen(1).DashPattern = New Single() {5, 3}

				ShowUpdateGrid()

				CalcAdornments()
				CalcGrid()

				Me.SetStyle(ControlStyles.UserPaint Or _
							ControlStyles.ResizeRedraw Or _
							ControlStyles.AllPaintingInWmPaint Or _
							ControlStyles.DoubleBuffer, True)

				ShowStatus("Setting Rack ROI")
			End If

		Catch ex As Exception
			Trace.TraceError(MethodInfo.GetCurrentMethod.ToString & " Error is: " & ex.ToString)
		End Try
	End Sub

	Private Sub pgCamConfig_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles pgCamConfig.KeyUp
	End Sub

	Private Sub radRemp_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radRemp.CheckedChanged
		Try
			' RempMode is taken from the rack definition as it stands when this handler runs.
			SteribarSensor.RempMode = oRackDef.Remp

			If radRemp.Checked Then
				oRackDef.Manufacturer = "Remp"

				' The glass-tube rack size is removed from the list while Remp is selected.
				If cboRackSize.Items.Contains("96 Glass Tubes") Then
					cboRackSize.Items.Remove("96 Glass Tubes")
				End If

				' Rack sizes other than 24, 48 or 96 leave the current camera config as it was.
				Select Case oRackDef.NumOfCodes
					Case 24
						oCamConfigCurrent = oCamConfigRemp24

					Case 48
						oCamConfigCurrent = oCamConfigRemp48

					Case 96
						oCamConfigCurrent = oCamConfigRemp96

				End Select

				With oCamConfigCurrent
					' An Exposure of -1 marks a config that has never been set, so it gets
					' defaults. The 24 and 48 racks share values; every other size gets a smaller
					' window at a larger offset.
					If .Exposure = -1 Then
						Select Case oRackDef.NumOfCodes
							Case 48
								.Exposure = 56252
								.Gain = 3500

								.XOffset = 0
								.YOffset = 50

								.XSize = 2048
								.YSize = 1450

							Case 24

								.Exposure = 56252
								.Gain = 3500

								.XOffset = 0
								.YOffset = 50

								.XSize = 2048
								.YSize = 1450

							Case Else
								.Exposure = 56252
								.Gain = 3500

								.XOffset = 34
								.YOffset = 137

								.XSize = 1979
								.YSize = 1330

						End Select
					End If

					pgCamConfig.SelectedObject = oCamConfigCurrent

					' The rectangle is only redrawn if the ROI picture is already shown.
					If picROI.Visible Then
						ShowUpdateGrid()
					End If

					ShowStatus("Load Rack Required")
					If Not blScanning Then
						btnLoad.Enabled = True
						mnuSystemLoad.Enabled = True
					End If
				End With

			End If

		Catch ex As Exception
			Trace.TraceError(System.Reflection.MethodInfo.GetCurrentMethod.Name & DateAndTime.Now().ToString & " Error is: " & ex.ToString)
		End Try
	End Sub

	Private Sub mnuLogInAdmin_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuLogInAdmin.CheckedChanged
		Try
			' Auto-login as admin is stored only as the existence of this marker file. Create is
			' closed at once so that the file is not left open.
			Dim oFile As New FileInfo(sApplicationFolder & "\AutoLogin.dat")

			If mnuLogInAdmin.Checked Then
				If Not oFile.Exists Then oFile.Create().Close()

			Else
				If oFile.Exists Then oFile.Delete()
			End If

			oFile = Nothing

			' Unchecking the user item raises its CheckedChanged, which deletes AutoLoginUser.dat,
			' so only one marker can exist.
			If mnuLogInAdmin.Checked Then
				mnuLogInUser.Checked = False
			End If

			GC.Collect()

		Catch ex As Exception
			Trace.TraceError(System.Reflection.MethodInfo.GetCurrentMethod.Name & DateAndTime.Now().ToString & " Error is: " & ex.ToString)
		End Try
	End Sub

	Private Sub mnuLogInUser_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuLogInUser.CheckedChanged
		Try
			' Mirrors the admin handler: this marker file records user auto-login.
			Dim oFile As New FileInfo(sApplicationFolder & "\AutoLoginUser.dat")

			If mnuLogInUser.Checked Then
				If Not oFile.Exists Then oFile.Create().Close()

			Else
				If oFile.Exists Then oFile.Delete()
			End If

			oFile = Nothing

			' Unchecking the admin item deletes AutoLogin.dat through its own handler.
			If mnuLogInUser.Checked Then
				mnuLogInAdmin.Checked = False
			End If

			GC.Collect()

		Catch ex As Exception
			Trace.TraceError(System.Reflection.MethodInfo.GetCurrentMethod.Name & DateAndTime.Now().ToString & " Error is: " & ex.ToString)
		End Try
	End Sub

	Private Sub timCPU_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timCPU.Tick
		Try
			' A failed read is logged as a warning with only the message, and iCPU keeps its
			' previous value.
			iCPU = oPerf1.NextValue()

		Catch ex As Exception
			Trace.TraceWarning(MethodInfo.GetCurrentMethod.ToString & " Error is: " & ex.Message)
		End Try
	End Sub

	Private Sub mnuEnableAutoRackOrientation_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuEnableAutoRackOrientation.CheckedChanged
		' The two warnings are exclusive: one shows when auto-orientation is off, the other when
		' it is on.
		lblWarnOrientation.Visible = Not mnuEnableAutoRackOrientation.Checked
		lblWarnMouseHoles.Visible = mnuEnableAutoRackOrientation.Checked
	End Sub

	Private Sub timWobble_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timWobble.Tick
		Dim iMax As Integer
		Dim iStep As Integer

		Dim oGraph As IMVSCFilterGraph
		Dim oCrop As IMVCrop

		Try
			' Each tick moves one step; the interval is forced to 50 ms on every tick.
			timWobble.Interval = 50

			oGraph = CType(mvSmart.GetOcx, IMVSCFilterGraph)

			If oGraph.State = MVGrabber.ENUM_GRAPH_STATE.STATE_RUNNING Then
				oCrop = CType(oGraph.GetFilter("Crop"), IMVCrop)

				iStep = 2
				iMax = 10

				' Static keeps the phase across ticks. Phases run: reset, move right, move down,
				' move left, move up.
				Static iState As Integer = 0

				Select Case iState
					Case 0
						oCrop.xOffset = oCamConfigCurrent.XOffset
						oCrop.yOffset = oCamConfigCurrent.YOffset

						iState = 1

					Case 1
						' With XOffset 34, x steps 34, 36 … 44, 46; at 46 the test fails and the
						' phase moves on, so x overshoots to offset plus 12.
						If oCrop.xOffset <= (oCamConfigCurrent.XOffset + iMax) Then
							oCrop.xOffset += iStep
						Else
							iState = 2
						End If


					Case 2
						If oCrop.yOffset <= (oCamConfigCurrent.YOffset + iMax) Then
							oCrop.yOffset += iStep
						Else
							iState = 3
						End If

					Case 3
						' On the way back x steps down to offset minus 2, then the phase ends. The
						' iStep test keeps the value from going negative: with XOffset 0, x stops
						' at 0.
						If oCrop.xOffset >= oCamConfigCurrent.XOffset Then
							If oCrop.xOffset >= iStep Then
								oCrop.xOffset -= iStep
							Else
								iState = 4
							End If
						Else
							iState = 4
						End If

					Case 4
						If oCrop.yOffset >= oCamConfigCurrent.YOffset Then
							If oCrop.yOffset >= iStep Then
								oCrop.yOffset -= iStep
							Else
								' Phase 0 on the next tick puts both offsets back exactly to the
								' configured values.
								iState = 0
							End If
						Else
							iState = 0
						End If

				End Select

				oCrop = Nothing

				GC.Collect()
			End If

			oGraph = Nothing
			GC.Collect()

		Catch ex As Exception
			Trace.TraceError(System.Reflection.MethodInfo.GetCurrentMethod.Name & DateAndTime.Now().ToString & " Error is: " & ex.ToString)
		End Try
	End Sub

	Private Sub mv1D_Started(ByVal sender As Object, ByVal e As System.EventArgs) Handles mv1D.Started
		Dim oGraph As IMVSCFilterGraph2
		Dim oDecoder As SteribarDecoder.CSteribarDecoder

		Try
			oGraph = CType(mv1D.GetOcx, IMVSCFilterGraph2)

			' Each time the 1D graph starts, its decoder filter is fetched and given o1DCallback,
			' so decode results reach that callback.
			oDecoder = CType(oGraph.GetFilter("Linear Decoder"), SteribarDecoder.CSteribarDecoder)

			oDecoder.SetInterface(o1DCallback)

			oDecoder = Nothing
			oGraph = Nothing

			GC.Collect()

		Catch ex As Exception
			Trace.TraceError(System.Reflection.MethodInfo.GetCurrentMethod.Name & DateAndTime.Now().ToString & " Error is: " & ex.ToString)
		End Try
	End Sub

	Private Sub mnuEnableActiveX_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEnableActiveX.Click

	End Sub

	Private Sub oMeanCallback_Finished(ByVal aTubeContrast(,) As Double) Handles oMeanCallback.Finished
		Dim blSort As Boolean

		Dim iRowLimit As Integer
		Dim iColLimit As Integer

		Dim iRow As Integer
		Dim iCol As Integer

		Try
			Console.WriteLine("Mean Call Back")

			' The output is sized from aRack, not from the incoming array, so aTubeContrast must
			' be at least as large in both dimensions.
			iRowLimit = aRack.GetUpperBound(0)
			iColLimit = aRack.GetUpperBound(1)

			iRow = 0
			iCol = 0

			ReDim aContrast(iRowLimit, iColLimit)

			' And binds tighter than Or: columns are mirrored when auto-orientation is off, when
			' it is on and RackOrientation is true, or for a Nunc rack; otherwise rows are
			' mirrored.
			If SteribarSensor.RackOrientation And mnuEnableAutoRackOrientation.Checked Or _
			  (Not mnuEnableAutoRackOrientation.Checked) Or _
			  oRackDef.Nunc Then

				For iRow = 0 To iRowLimit
					For iCol = 0 To iColLimit
						' With a column upper bound of 11, aContrast(r, 0) takes aTubeContrast(r,
						' 11).
						aContrast(iRow, iCol) = aTubeContrast(iRow, iColLimit - iCol)   'That is column stuff is a bodge
					Next
				Next

			Else
				For iRow = 0 To iRowLimit
					For iCol = 0 To iColLimit
						' With a row upper bound of 7, aContrast(0, c) takes aTubeContrast(7, c).
						aContrast(iRow, iCol) = aTubeContrast(iRowLimit - iRow, iCol)   'That is row stuff is a bodge
					Next
				Next
			End If

			blSort = SortNoTubeNoReads()

			' The flag is set only after the copy and sort finish, and not if either throws.
			blMeanFinished = True

		Catch ex As Exception
			Trace.TraceError(System.Reflection.MethodInfo.GetCurrentMethod.Name & DateAndTime.Now().ToString & " Error is: " & ex.ToString)
		End Try
	End Sub

	Private Sub mnuEnableExpectedNoTubes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEnableExpectedNoTubes.Click

	End Sub

	Private Sub frmSmartScan_LocationChanged(ByVal sender As Object, ByVal e As System.EventArgs)

	End Sub

	Private Sub GetGlobalSettingsOption()
		Try
			Dim oFile As New FileInfo(sApplicationFolder & "\GlobalOption.ini")

			' The option is on when GlobalOption.ini exists. Setting Checked raises the menu's
			' CheckedChanged, which assigns the same value again.
			blUseGlobalSettings = Not (oFile.Exists = False)
			mnuOptionsGlobalSettings.Checked = blUseGlobalSettings

			oFile = Nothing

			GC.Collect()

		Catch ex As Exception
			Trace.TraceError(System.Reflection.MethodInfo.GetCurrentMethod.Name & DateAndTime.Now().ToString & " Error is: " & ex.ToString)
		End Try
	End Sub

	Private Sub SetGlobalSettingsOption(ByVal UseGlobal As Boolean)
		Try
			Dim oFile As New FileInfo(sApplicationFolder & "\GlobalOption.ini")

			' The file is created or deleted only when its existence differs from the requested
			' state; the menu and flag are left alone.
			If oFile.Exists Then
				If UseGlobal = False Then
					oFile.Delete()
				End If
			Else
				If UseGlobal Then
					oFile.Create().Close()
				End If
			End If

			oFile = Nothing

		Catch ex As Exception
			Trace.TraceError(System.Reflection.MethodInfo.GetCurrentMethod.Name & DateAndTime.Now().ToString & " Error is: " & ex.ToString)
		End Try
	End Sub

	Private Sub lblExpectedTubes_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblExpectedTubes.TextChanged
		Try
			' Text that is not numeric leaves ExpectedTubes unchanged; a decimal such as "12.5" is
			' rounded by CInt to 12.
			If IsNumeric(lblExpectedTubes.Text) Then
				oRackDef.ExpectedTubes = CInt(lblExpectedTubes.Text)
			End If

		Catch ex As Exception
			Trace.TraceError(System.Reflection.MethodInfo.GetCurrentMethod.Name & DateAndTime.Now().ToString & " Error is: " & ex.ToString)
		End Try
	End Sub

	Private Sub mnuOptionsGlobalSettings_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOptionsGlobalSettings.CheckedChanged
		' Changes only the in-memory flag; it does not write GlobalOption.ini.
		blUseGlobalSettings = mnuOptionsGlobalSettings.Checked
	End Sub

	Private Sub mnuOptions1D_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOptions1D.Click
	End Sub

	Private Sub oTCPServer_GotResetScanner() Handles oTCPServer.GotResetScanner
		Dim sResponse As String

		Try
			sTCPMessage = "Command: Get Rack Present"
			ShowTCP()

			sResponse = String.Empty

			' Replies with the echoed command when echoing is enabled, otherwise with an empty
			' string. The reset flag is set only after the reply is sent.
			If oTCPSettings.EchoCommands Then sResponse = oTCPSettings.cmdResetScanner
			oTCPServer.SendData(sResponse)

			blTCPReset = True

		Catch ex As Exception
			Trace.TraceError(System.Reflection.MethodInfo.GetCurrentMethod.Name & DateAndTime.Now().ToString & " Error is: " & ex.ToString)
		End Try
	End Sub

	Private Sub mnuOpenCurrentConfig_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOpenCurrentConfig.Click
		Try
			' The path is quoted so that a folder containing spaces reaches Explorer as one
			' argument.
			Process.Start("explorer.exe", """" & sConfigFolder(False) & """")

		Catch ex As Exception
			MessageBox.Show(ex.Message, "Failed to open config folder.", MessageBoxButtons.OK, MessageBoxIcon.Error)
		End Try
	End Sub

	Private Sub mnuOpenProgramData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOpenProgramData.Click
		Try
			Process.Start("explorer.exe", """" & sApplicationFolder & """")
		Catch ex As Exception
			MessageBox.Show(ex.Message, "Failed to open Program data folder.", MessageBoxButtons.OK, MessageBoxIcon.Error)
		End Try
	End Sub

	Private Sub mnuOpenTraceFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOpenTraceFolder.Click
		Try
			Process.Start("explorer.exe", """" & sTraceFolder & """")
		Catch ex As Exception
			MessageBox.Show(ex.Message, "Failed to open Trace folder.", MessageBoxButtons.OK, MessageBoxIcon.Error)
		End Try
	End Sub

	Private Sub mnuEnableTracing_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEnableTracing.Click
		Try
			Dim oFI As New System.IO.FileInfo(sTraceFolder & "\Trace.Config")

			If oFI.Exists = False Then oFI.Create().Close()
			' Refresh is needed because FileInfo caches Exists from before the file was created.
			oFI.Refresh()

			If oFI.Exists Then
				MessageBox.Show("Tracing is enabled.  Tracing will start next time Visionmate is started.  To stop tracing, you must manually delete the file: " & sTraceFolder & "\Trace.Config.", "Tracing is enabled", MessageBoxButtons.OK, MessageBoxIcon.Information)
			End If

		Catch ex As Exception
			MessageBox.Show(ex.Message, "Failed to open Trace folder.", MessageBoxButtons.OK, MessageBoxIcon.Error)
		End Try

	End Sub

	Private Sub mnuExportEnableTCPIP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExportEnableTCPIP.Click

	End Sub

	Private Sub lblExpectedTubes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblExpectedTubes.Click

	End Sub

End Class
