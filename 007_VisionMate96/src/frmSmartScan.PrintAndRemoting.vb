Imports System.Threading
Imports System.Diagnostics
Imports System.IO
Imports System.Drawing.Printing
Imports MVGrabber
Imports ElvoNo
Imports System.Runtime.InteropServices.Marshal
Imports System.Data.SqlClient


Partial Public Class frmSmartScan
    Inherits System.Windows.Forms.Form


#Region "Menu & Button Handlers"


    Private Sub mnuShow_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuShow.Click
        Try
            If Not ShowInTaskbar Then
                Me.WindowState = FormWindowState.Maximized
                ResumeLayout()
                ShowInTaskbar = True
                mnuShow.Text = "Hide"
            Else
                Me.WindowState = FormWindowState.Minimized
                mnuShow.Text = "Show"
                ShowInTaskbar = False
                SuspendLayout()
            End If
        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodInfo.GetCurrentMethod.Name & Now.ToString & " Error is: " & ex.ToString)
        End Try
    End Sub

    Private Sub btnTableCodesCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTableCodesCopy.Click
        Try

            Dim sMetaRack As String
            Dim sRack As String
            Dim slSplit() As String
            sRack = Trim(txtResults.Text)
            slSplit = sRack.Split(Chr(9))
            sMetaRack = String.Empty
            Dim I As Integer
            Dim sCode As String
            For I = 4 To slSplit.Length - 1 Step 2
                sCode = slSplit(I).Substring(0, slSplit(I).IndexOf(Chr(13)) + 2)
                sMetaRack = sMetaRack & sCode
            Next

            Clipboard.SetText(sMetaRack)

        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodInfo.GetCurrentMethod.Name & Now.ToString & " Error is: " & ex.ToString)
        End Try
    End Sub

    Private Sub btnTablePrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTablePrint.Click
        Try
            sPrint = txtResults.Text

            sPrint = sPrint.Replace(Chr(9), "  ")
            PrintDocument1.Print()
        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodInfo.GetCurrentMethod.Name & Now.ToString & " Error is: " & ex.ToString)
        End Try
    End Sub

    Private Sub PrintDocument1_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage
        ' Print the content of the Textbox.
        Try
            cPrintGrid.MatchTextToPage(e.Graphics)

            Dim font As Font = txtResults.Font
            Dim rectPrintingArea As New RectangleF(e.MarginBounds.Left, e.MarginBounds.Top, e.MarginBounds.Width, e.MarginBounds.Height)
            Dim sizeMeasure As New SizeF(e.MarginBounds.Width, e.MarginBounds.Height - font.GetHeight(e.Graphics))
            Dim fmt As New StringFormat()
            Dim intLinesFilled As Integer
            Dim intCharsFitted As Integer
            Dim sOutput As String

            fmt.Trimming = StringTrimming.None

            e.Graphics.MeasureString(sPrint, font, sizeMeasure, fmt, intCharsFitted, intLinesFilled)

            sOutput = sPrint.Substring(0, intCharsFitted)

            e.Graphics.DrawString(sOutput, font, Brushes.Black, rectPrintingArea, fmt)

            If intCharsFitted < sPrint.Length Then
                sPrint = sPrint.Substring(intCharsFitted)
                e.HasMorePages = True
            Else
                e.HasMorePages = False
            End If

        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodInfo.GetCurrentMethod.Name & Now.ToString & " Error is: " & ex.ToString)
        End Try
    End Sub

    Private Sub timNuncDelay_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles timNuncDelay.Tick
        Try
            timNuncDelay.Enabled = False
            StartScan()
        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodInfo.GetCurrentMethod.Name & Now.ToString & " Error is: " & ex.ToString)
        End Try
    End Sub

    Private Sub btnActivityPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnActivityPrint.Click
        Try

            sPrint = txtLog.Text
            sPrint = sPrint.Replace(Chr(9), "  ")
            PrintDocument1.Print()

        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodInfo.GetCurrentMethod.Name & Now.ToString & " Error is: " & ex.ToString)
        End Try
    End Sub

    Private Sub txtActivitySearch_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtActivitySearch.KeyUp
        Try

            If e.KeyCode = Keys.Enter Then
                btnActivitySearch_Click(Nothing, Nothing)
            End If
        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodInfo.GetCurrentMethod.Name & Now.ToString & " Error is: " & ex.ToString)
        End Try
    End Sub

    Private Sub txtTableSearch_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtTableSearch.KeyUp
        Try

            If e.KeyCode = Keys.Enter Then
                btnTableSearch_Click(Nothing, Nothing)
            End If
        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodInfo.GetCurrentMethod.Name & Now.ToString & " Error is: " & ex.ToString)
        End Try
    End Sub

    Private Sub mnuA1TopLeft_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuA1TopLeft.CheckStateChanged
        mnuA1BottomRight.Checked = Not (mnuA1TopLeft.Checked)
    End Sub
    Private Sub mnuA1BottomRight_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuA1BottomRight.CheckStateChanged
        mnuA1TopLeft.Checked = Not (mnuA1BottomRight.Checked)
    End Sub

    Private Sub radOther_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles radOther.CheckedChanged
        Try

            If radOther.Checked Then
                oRackDef.Manufacturer = "Other"
                If cboRackSize.Items.Contains("96 Glass Tubes") Then cboRackSize.Items.Remove("96 Glass Tubes")
                Select Case oRackDef.NumOfCodes
                    Case 24
                        oCamConfigCurrent = oCamConfigOther24
                    Case 48
                        oCamConfigCurrent = oCamConfigOther48
                    Case 96
                        oCamConfigCurrent = oCamConfigOther96
                End Select
                With oCamConfigCurrent
                    If .Exposure = -1 Then
                        Select Case oRackDef.NumOfCodes
                            Case 48
                                .Exposure = 8000
                                .Gain = 56000
                                .XOffset = 18
                                .YOffset = 40
                                .XSize = 2024
                                .YSize = 1364
                            Case 24
                                .Exposure = 8000
                                .Gain = 56000
                                .XOffset = 18
                                .YOffset = 40
                                .XSize = 2024
                                .YSize = 1364
                            Case Else
                                .Exposure = 8000
                                .Gain = 56000
                                .XOffset = 18
                                .YOffset = 40
                                .XSize = 2024
                                .YSize = 1364
                        End Select

                    End If
                End With
                pgCamConfig.SelectedObject = oCamConfigCurrent
                If picROI.Visible Then ShowUpdateGrid()
                ShowStatus("Load Rack Required")
                If Not blScanning Then
                    btnLoad.Enabled = True
                    mnuSystemLoad.Enabled = True
                End If

                mnuEnableAutoRackOrientation.Checked = False
                mnuEnableAutoRackOrientation.Enabled = False

            End If
        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodInfo.GetCurrentMethod.Name & Now.ToString & " Error is: " & ex.ToString)
        End Try

    End Sub

    Private Sub timLinear_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles timLinear.Tick

    End Sub


    Private Sub mnuExportVMCSV_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuExportVMCSV.CheckedChanged
        If Not blAdmin Then Exit Sub
        Try

            If mnuExportVMCSV.Checked Then

                If tabExport.TabPages.IndexOf(tabVMCSV) = -1 Then

                    tabExport.TabPages.Add(tabVMCSV)

                End If
            Else

                If tabExport.TabPages.IndexOf(tabVMCSV) > -1 Then

                    tabExport.TabPages.Remove(tabVMCSV)

                End If

            End If
        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodInfo.GetCurrentMethod.Name & Now.ToString & " Error is: " & ex.ToString)
        End Try
    End Sub


    Private Sub mnuExportVM_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuExportVMCSV.Click

    End Sub


    Private Sub mnuPrint_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuPrint.Click
        Try


            Dim pr As cPrintGrid
            Dim blSuccess As Boolean
            pr = New cPrintGrid
            With pr
                .Dg = dg
                .RackID = lblRackID.Text
                .UserID = lblUserID.Text
                blSuccess = .PrintGrid
                If Not blSuccess Then MessageBox.Show("Failed to print results grid.", "Print", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End With
            pr = Nothing
            GC.Collect()
        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodInfo.GetCurrentMethod.Name & Now.ToString & " Error is: " & ex.ToString)
        End Try
    End Sub

    Private Sub mnuEnableActiveX_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuEnableActiveX.CheckStateChanged
        Try

            If mnuEnableActiveX.Checked Then
                StartRemotingServer()
                server.pDisconnecting = False
                timRemotingServer.Interval = 500
                timRemotingServer.Enabled = True
                If tabExport.TabPages.IndexOf(tabActiveX) = -1 Then
                    If blAdmin Then
                        tabExport.TabPages.Add(tabActiveX)
                        lstActiveX.Items.Add("ActiveX Enabled")
                    End If
                End If

            Else
                If Not server Is Nothing Then server.pDisconnecting = True
                timRemotingServer.Enabled = False
                server = Nothing
                GC.Collect()
                If tabExport.TabPages.IndexOf(tabActiveX) > -1 Then
                    If blAdmin Then tabExport.TabPages.Remove(tabActiveX)
                End If
            End If
        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodInfo.GetCurrentMethod().Name & Now.ToString & " Error is: " & ex.ToString)
        End Try
    End Sub

    Private Sub timRemotingServer_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles timRemotingServer.Tick
        Try

            If blRemotingStart AndAlso Not blScanning Then
                blRemotingStart = False
                If btnLoad.Enabled Then
                    btnLoad.Enabled = False
                    mnuSystemLoad.Enabled = False
                    ShowStatus("Loading rack")
                    LoadRack()
                End If
                ResetDecoder()
                StartScan()
            End If
            If blRemotingShutdown Then
                Me.Close()
            End If
        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodInfo.GetCurrentMethod().Name & Now.ToString & " Error is: " & ex.ToString)
        End Try
    End Sub


    Public Sub StopRemotingServer()
        Try

            Dim achannels As System.Runtime.Remoting.Channels.IChannel()
            Dim achannel As System.Runtime.Remoting.Channels.IChannel
            Dim blFound As Boolean
            Dim iCount As Integer

            ' Get the array of channels that have been registered during this execution.
            achannels = System.Runtime.Remoting.Channels.ChannelServices.RegisteredChannels
            blFound = False
            iCount = 0
            For Each achannel In achannels
                If achannel.ChannelName = "VMHS" Then
                    System.Runtime.Remoting.Channels.ChannelServices.UnregisterChannel(achannel)
                    iCount += 1
                    If iCount = 2 Then Exit For
                ElseIf achannel.ChannelName = "VMHS1" Then
                    System.Runtime.Remoting.Channels.ChannelServices.UnregisterChannel(achannel)
                    iCount += 1
                    If iCount = 2 Then Exit For
                End If
            Next
            achannels = Nothing
            achannel = Nothing
            GC.Collect()
        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodInfo.GetCurrentMethod().Name & Now.ToString & " Error is: " & ex.ToString)
        End Try

    End Sub

    Public Sub StartRemotingServer()
        Try

            Dim prvSink As New System.Runtime.Remoting.Channels.BinaryServerFormatterSinkProvider
            Dim cliSink As New System.Runtime.Remoting.Channels.BinaryClientFormatterSinkProvider
            Dim props As System.Collections.IDictionary = New System.Collections.Hashtable
            Dim vmInjector As IpInjectorSinkProvider = New IpInjectorSinkProvider
            Dim achannels As System.Runtime.Remoting.Channels.IChannel()
            Dim achannel As System.Runtime.Remoting.Channels.IChannel
            Dim blFound As Boolean
            Dim newchannel As System.Runtime.Remoting.Channels.IChannel
            prvSink.TypeFilterLevel = System.Runtime.Serialization.Formatters.TypeFilterLevel.Full
            props("port") = "5000"
            props("name") = "VMHS"
            props("rejectRemoteRequests") = True
            prvSink.Next = vmInjector

            ' Get the array of channels that have been registered during this execution.
            achannels = System.Runtime.Remoting.Channels.ChannelServices.RegisteredChannels
            blFound = False
            For Each achannel In achannels
                If achannel.ChannelName = props("name") Then
                    blFound = True
                    Exit For
                End If
            Next

            achannels = Nothing
            achannel = Nothing
            GC.Collect()

            If Not blFound Then
                ' Create and register the channels that to be used by the server. This is the easiest
                ' way to create the channels as it is done without using configuration files.
                ' The channel takes local requests only; Mono's TCP channel cannot be secured.
                newchannel = New System.Runtime.Remoting.Channels.Tcp.TcpChannel(props, cliSink, prvSink)
                System.Runtime.Remoting.Channels.ChannelServices.RegisterChannel(newchannel, False)

                ' Make this object available for remote client activation.
                System.Runtime.Remoting.RemotingConfiguration.RegisterWellKnownServiceType(GetType(VMControl.VMControl), _
                "VMHS", Runtime.Remoting.WellKnownObjectMode.Singleton)
            End If
            Init()
        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodInfo.GetCurrentMethod().Name & Now.ToString & " Error is: " & ex.ToString)
        End Try
    End Sub


    ' Used to register a second client channel.  
    Private Sub Init()
        Dim prvSink As New System.Runtime.Remoting.Channels.BinaryServerFormatterSinkProvider
        Dim cliSink As New System.Runtime.Remoting.Channels.BinaryClientFormatterSinkProvider
        Dim props As System.Collections.IDictionary = New System.Collections.Hashtable
        Dim achannels As System.Runtime.Remoting.Channels.IChannel()
        Dim achannel As System.Runtime.Remoting.Channels.IChannel
        Dim blFound As Boolean
        Dim newchannel As System.Runtime.Remoting.Channels.Tcp.TcpChannel
        Try

            prvSink.TypeFilterLevel = System.Runtime.Serialization.Formatters.TypeFilterLevel.Low
            props("port") = 0
            props("name") = "VMHS1"
            props("rejectRemoteRequests") = True

            ' Get the array of channels that have been registered during this execution.
            achannels = System.Runtime.Remoting.Channels.ChannelServices.RegisteredChannels
            blFound = False
            For Each achannel In achannels
                If achannel.ChannelName = props("name") Then
                    blFound = True
                    Exit For
                End If
            Next

            achannels = Nothing
            achannel = Nothing
            GC.Collect()


            If Not blFound Then
                ' Create and register the channel that to be used by the client. This is the easiest
                ' way to create the channel as it is done without using configuration files.
                newchannel = New System.Runtime.Remoting.Channels.Tcp.TcpChannel(props, cliSink, prvSink)
                System.Runtime.Remoting.Channels.ChannelServices.RegisterChannel(newchannel, False)
            End If
        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodInfo.GetCurrentMethod().Name & Now.ToString & " Error is: " & ex.ToString)
        End Try

        Try
            ' Get a reference to the RemoteObject. 
            server = DirectCast(Activator.GetObject(GetType(IVMControl.IVMControl), "tcp://localhost:5000/VMHS"), IVMControl.IVMControl)

            If server Is Nothing Then
                MsgBox("Server does not exist")
            End If

        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodInfo.GetCurrentMethod().Name & Now.ToString & " Error is: " & ex.ToString)
        End Try
        ' Connect the handler for the event coming from the server.
        AddHandler server.LibCalled, AddressOf ReceiveLibCall
    End Sub

    ' The event arrives on a remoting thread, so the form is updated through Invoke.
    <System.Runtime.Remoting.Messaging.OneWay()> _
    Public Sub ReceiveLibCall(ByVal message As String)

        Try
            SyncLock oRemoteMessageLock
                sRemoteMessage = message
                ShowRemoteMessage()
            End SyncLock
        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodInfo.GetCurrentMethod().Name & Now.ToString & " Error is: " & ex.ToString)
        End Try
    End Sub

    Private Sub ShowRemoteMessage()
        If Me.InvokeRequired Then
            Me.Invoke(New MethodInvoker(AddressOf ShowRemoteMessage))
        Else
            Try

                Dim blHandled As Boolean
                Dim Value As String
                blHandled = True
                Select Case sRemoteMessage
                    Case "Read"
                        blRemotingStart = True
                    Case "LoadUI"
                    Case "SaveImages"
                    Case "ShutDown"
                        blRemotingShutdown = True
                    Case "Disconnect"
                    Case Else
                        blHandled = False
                End Select
                If Not blHandled Then
                    Value = String.Empty
                    If sRemoteMessage.StartsWith("BeepOnReadComplete") Then
                        Value = sRemoteMessage.Replace("BeepOnReadComplete", String.Empty)

                        If Value = "True" Then
                            mnuOptionsBeep.Checked = True
                        Else
                            mnuOptionsBeep.Checked = False
                        End If
                    ElseIf sRemoteMessage.StartsWith("Enabled") Then
                        Value = sRemoteMessage.Replace("Enabled", String.Empty)
                    ElseIf sRemoteMessage.StartsWith("FailureMessage") Then
                        Value = sRemoteMessage.Replace("FailureMessage", String.Empty)
                        txtNoReadText.Text = Value
                        txtNoTubeText.Text = Value
                    ElseIf sRemoteMessage.StartsWith("NumberExpected") Then
                        Value = sRemoteMessage.Replace("NumberExpected", String.Empty)

                        Try
                            If IsNumeric(Value) Then
                                If Value = "-1" Then
                                    radExpectedVariable.Checked = False
                                    mnuEnableExpectedNoTubes.Checked = False
                                Else
                                    txtExpectedVariable.Text = Value
                                    radExpectedVariable.Checked = True
                                    mnuEnableExpectedNoTubes.Checked = True
                                End If

                            End If
                        Catch ex As Exception

                        End Try

                    ElseIf sRemoteMessage.StartsWith("Visible") Then
                        Value = sRemoteMessage.Replace("Visible", String.Empty)
                        If Value = "True" Then
                            Me.WindowState = FormWindowState.Maximized
                        Else
                            Me.WindowState = FormWindowState.Minimized
                        End If
                    End If

                    lstActiveX.Items.Add(Value)
                Else
                    lstActiveX.Items.Add(sRemoteMessage)
                End If

            Catch ex As Exception
                Trace.TraceError(System.Reflection.MethodInfo.GetCurrentMethod().Name & Now.ToString & " Error is: " & ex.ToString)
            End Try
        End If
    End Sub

    Private Sub SetAdornmentCursor()
        Try


            If ActiveAdornment <> -1 Then
                Select Case ActiveAdornment
                    Case 0
                        Me.Cursor = Cursors.SizeNWSE
                    Case 1
                        Me.Cursor = Cursors.SizeNS
                    Case 2
                        Me.Cursor = Cursors.SizeNESW
                    Case 3
                        Me.Cursor = Cursors.SizeWE
                    Case 4
                        Me.Cursor = Cursors.SizeNWSE
                    Case 5
                        Me.Cursor = Cursors.SizeNS
                    Case 6
                        Me.Cursor = Cursors.SizeNESW
                    Case 7
                        Me.Cursor = Cursors.SizeWE
                End Select
            Else
                Me.Cursor = Cursors.Default
            End If

        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodInfo.GetCurrentMethod().ToString() & " Error is: " & ex.ToString)
        End Try
    End Sub

    Private Sub mnuOptionsSetRackROI_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuOptionsSetRackROI.Click
        Try

            blSettingROI = True

            If Not blRackSensed Then
                MessageBox.Show("Please place a rack on the scanner, then click ok", Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

            ShowStatus("Getting Rack Image")

            Dim blSnap As Boolean

            blSnap = TakeROISnapshot()
            timROI.Interval = 2000

            timROI.Enabled = blSnap
            blSettingROI = blSnap

        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodInfo.GetCurrentMethod.Name & Now.ToString & " Error is: " & ex.ToString)
        End Try
    End Sub


    Private Function TakeROISnapshot() As Boolean
        Try
            If Me.InvokeRequired Then
                Me.Invoke(New MethodInvoker(AddressOf TakeSnapshot))
            Else

                Dim iFilter As MVGrabber.IMVImageCapture
                Dim iSCFG As ElvoNo.IMVSCFilterGraph
                Dim itrigger As MVGrabber.IMVTrigger
                iSCFG = CType(mvSmart.GetOcx, ElvoNo.IMVSCFilterGraph)
                SteribarSensor.Lights(True)
                iSCFG.Start()
                iFilter = CType(iSCFG.GetFilter("Grabber"), MVGrabber.IMVImageCapture)
                With iFilter
                    .FileFormat = MVGrabber.MVImageCaptureFileFormat.mvBITMAPFORMAT
                    .FixedFileName = "ROIImage.bmp"
                    .NameCreationMethod = MVGrabber.MVImageCaptureNameCreationMethod.mvFix
                    If picROI.Image IsNot Nothing Then
                        picROI.Image.Dispose()
                        picROI.Image = Nothing
                        GC.Collect()
                    End If
                    Dim di As New DirectoryInfo(sConfigFolder)
                    Dim fi As FileInfo

                    If Not di.Exists Then
                        CreateFolder(sConfigFolder)
                    End If

                    fi = New FileInfo(sConfigFolder & "\ROIImage000001.bmp")
                    If fi.Exists Then
                        Try
                            fi.Delete()
                        Catch ex As Exception
                            Trace.TraceError(System.Reflection.MethodInfo.GetCurrentMethod.Name() & Now.ToString & " Error is: " & ex.ToString)
                        End Try
                    End If
                    fi = Nothing
                    di = Nothing
                    .OutputPath = sConfigFolder
                    .ResetImageCounter()
                End With
                itrigger = CType(iSCFG.GetFilter("Grabber"), MVGrabber.IMVTrigger)
                itrigger.Trigger()
                itrigger = Nothing
                iFilter = Nothing

                iSCFG.Pause()
                iSCFG = Nothing
                GC.Collect()
                Return True
            End If
        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodInfo.GetCurrentMethod.Name & Now.ToString & " Error is: " & ex.ToString)
            Return False
        End Try
    End Function

#End Region

End Class
