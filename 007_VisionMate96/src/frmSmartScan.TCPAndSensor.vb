' Serves a text command protocol over a TCP server object and keeps the scanning form's controls
' in step with those commands, the rack size selection and a rack-presence sensor. Each command
' handler sets sTCPMessage and calls ShowTCP to report what arrived. Most handlers then reply
' through SendData, prefixing the reply with the configured command text when EchoCommands is on.
' Handlers that must touch controls first store their argument in a form field, such as sIPRackID
' or iIPExpTubes, and then call a parameterless helper that re-enters itself on the UI thread
' through Invoke. The rack size combo picks a per-rack-type, per-size camera configuration and
' fills unset ones with defaults, while the sensor handler uses the blScanning flag to guard
' against re-entry before it loads a rack and starts a scan.
Imports AxElvoNo
Imports System.Net.Sockets
Imports GemBox.Spreadsheet
Imports DalmeNo
Imports Microsoft.Win32

Partial Public Class frmSmartScan
    Inherits System.Windows.Forms.Form

#Region "TCP/IP events"

#Region "GotGetRackPresent"

    ''' <summary>
    ''' Answers a rack-present query with the last state stored by the sensor handler in
    ''' blRackSensed. Boolean.ToString yields "True" or "False", so with echo on the reply is
    ''' cmdGetRackPresent followed directly by, for example, "True", with no separator.
    ''' </summary>
    Private Sub oTCPServer_GotGetRackPresent() Handles oTCPServer.GotGetRackPresent
        Try
            sTCPMessage = "Command: Get Rack Present"
            ShowTCP()
            Dim sSend As String = String.Empty
            If oTCPSettings.EchoCommands Then
                sSend = oTCPSettings.cmdGetRackPresent
            End If
            ' With echo off, sSend stays empty and only the bare value is sent.
            oTCPServer.SendData(sSend & blRackSensed.ToString)
        Catch Ex As Exception
            Trace.TraceError(System.Reflection.MethodInfo.GetCurrentMethod.Name & Now.ToString & " Error is: " & Ex.ToString)
        End Try
    End Sub

#End Region

#Region "GotGetReads"

    ''' <summary>
    ''' Replies with the read count exactly as it is currently shown in lblReads, so the reply is
    ''' whatever text the label holds at that moment, not a freshly computed number.
    ''' </summary>
    Private Sub oTCPServer_GotGetReads() Handles oTCPServer.GotGetReads
        Try
            sTCPMessage = "Command: Get Number of Reads"
            ShowTCP()
            Dim sSend As String = String.Empty
            If oTCPSettings.EchoCommands Then
                sSend = oTCPSettings.cmdGetReads
            End If
            oTCPServer.SendData(sSend & lblReads.Text)
        Catch Ex As Exception
            Trace.TraceError(System.Reflection.MethodInfo.GetCurrentMethod.Name & Now.ToString & " Error is: " & Ex.ToString)
        End Try
    End Sub

#End Region

#Region "GotGetSetExpectedTubes"

    ''' <summary>
    ''' One handler covers both the get and the set form of the expected-tubes command, and the
    ''' value -1 selects the get. For example, -1 replies with the prefix plus
    ''' oRackDef.ExpectedTubes, such as "96", while 48 selects the 48 radio button and replies with
    ''' the prefix alone.
    ''' </summary>
    Private Sub oTCPServer_GotGetSetExpectedTubes(ByVal iExpTubes As Integer) Handles oTCPServer.GotGetSetExpectedTubes
        Try
            Dim sSend As String = String.Empty
            If oTCPSettings.EchoCommands Then
                sSend = oTCPSettings.cmdGetSetExpectedTubes
            End If
            If iExpTubes = -1 Then
                sTCPMessage = "Command: Get number of expected tubes"
                oTCPServer.SendData(sSend & oRackDef.ExpectedTubes.ToString)
            Else
                sTCPMessage = "Command: Set number of expected tubes to " & iExpTubes.ToString
                ' The value goes through a form field because SetExpectedTubesTCP is parameterless
                ' so that it can be wrapped in a MethodInvoker and re-invoked on the UI thread.
                iIPExpTubes = iExpTubes
                SetExpectedTubesTCP()
                oTCPServer.SendData(sSend)
            End If
            ' Runs after either branch so that the message chosen above is the one displayed.
            ShowTCP()
        Catch Ex As Exception
            Trace.TraceError(System.Reflection.MethodInfo.GetCurrentMethod.Name & Now.ToString & " Error is: " & Ex.ToString)
        End Try
    End Sub

#End Region

#Region "GotGetStringStatus"

    ''' <summary>
    ''' Only records and displays the request, and nothing is sent back to the client here.
    ''' </summary>
    Private Sub oTCPServer_GotGetStringStatus() Handles oTCPServer.GotGetStringStatus
        Try
            sTCPMessage = "Command: Send String Status"
            ShowTCP()
        Catch Ex As Exception
            Trace.TraceError(System.Reflection.MethodInfo.GetCurrentMethod.Name & Now.ToString & " Error is: " & Ex.ToString)
        End Try
    End Sub

#End Region

#Region "GotHello"
    ''' <summary>
    ''' Sends an empty reply, with no echo prefix, so the client gets an acknowledgement even when
    ''' EchoCommands is on.
    ''' </summary>
    Private Sub oTCPServer_GotHello() Handles oTCPServer.GotHello
        Try
            sTCPMessage = "Command: Hello (compatibility mode)"
            ShowTCP()
            oTCPServer.SendData("")
        Catch Ex As Exception
            Trace.TraceError(System.Reflection.MethodInfo.GetCurrentMethod.Name & Now.ToString & " Error is: " & Ex.ToString)
        End Try
    End Sub


#End Region

#Region "GotGetHWStatus"
    ''' <summary>
    ''' Does not answer directly. It raises blTCPGetHWStatus, and the reply to the client depends on
    ''' whichever code reads that flag.
    ''' </summary>
    Private Sub oTCPServer_GotGetHWStatus() Handles oTCPServer.GotGetHWStatus
        Try
            sTCPMessage = "Command: Send Hardware Status"
            ShowTCP()
            blTCPGetHWStatus = True
        Catch Ex As Exception
            Trace.TraceError(System.Reflection.MethodInfo.GetCurrentMethod.Name & Now.ToString & " Error is: " & Ex.ToString)
        End Try
    End Sub

#End Region

#Region "GotSendBarcode"
    ''' <summary>
    ''' Replies with the rack ID currently shown in lblRackID. After a rack size change that label
    ''' is cleared, so the reply can be just the echo prefix or an empty string.
    ''' </summary>
    Private Sub oTCPServer_GotSendBarcode() Handles oTCPServer.GotSendBarcode
        Try
            sTCPMessage = "Command: Send Rack ID"
            ShowTCP()
            Dim sSend As String = String.Empty
            If oTCPSettings.EchoCommands Then
                sSend = oTCPSettings.cmdGetRackID
            End If
            oTCPServer.SendData(sSend & lblRackID.Text)
        Catch Ex As Exception
            Trace.TraceError(System.Reflection.MethodInfo.GetCurrentMethod.Name & Now.ToString & " Error is: " & Ex.ToString)
        End Try
    End Sub

#End Region

#Region "EnableAutoScanTCP"
    ''' <summary>
    ''' Applies blIPEnableAutoScan to the auto-scan menu tick and reports the change. The sensor
    ''' handler reads mnuEnableAutoScan.Checked, so this tick decides whether a detected rack starts
    ''' a scan.
    ''' </summary>
    Private Sub EnableAutoScanTCP()
        Try
            ' When called off the UI thread, the method calls itself again through Invoke, which
            ' blocks until the UI thread has run the Else branch.
            If Me.InvokeRequired Then
                Dim del As New MethodInvoker(AddressOf EnableAutoScanTCP)
                Me.Invoke(del)
            Else
                mnuEnableAutoScan.Checked = blIPEnableAutoScan
                If blIPEnableAutoScan Then
                    sTCPMessage = "Command: Enable Auto Scan"
                Else
                    sTCPMessage = "Command: Disable Auto Scan"
                End If
                ShowTCP()
            End If
        Catch Ex As Exception
            Trace.TraceError(System.Reflection.MethodInfo.GetCurrentMethod.Name & Now.ToString & " Error is: " & Ex.ToString)
        End Try
    End Sub

#End Region

#Region "EnableExpectedTubesTCP"
    ''' <summary>
    ''' Mirrors blIPEnableExpTubes onto the expected-number-of-tubes menu item, using the same
    ''' self-invoke pattern to reach the UI thread.
    ''' </summary>
    Private Sub EnableExpectedTubesTCP()
        Try
            If Me.InvokeRequired Then
                Dim del As New MethodInvoker(AddressOf EnableExpectedTubesTCP)
                Me.Invoke(del)
            Else
                mnuEnableExpectedNoTubes.Checked = blIPEnableExpTubes
                If blIPEnableExpTubes Then
                    sTCPMessage = "Command: Enable Expected Number of Tubes"
                Else
                    sTCPMessage = "Command: Disable Expected Number of Tubes"
                End If
                ShowTCP()
            End If
        Catch Ex As Exception
            Trace.TraceError(System.Reflection.MethodInfo.GetCurrentMethod.Name & Now.ToString & " Error is: " & Ex.ToString)
        End Try
    End Sub

#End Region

#Region "SetExpectedTubesTCP"
    ''' <summary>
    ''' Maps iIPExpTubes onto the expected-tubes radio buttons. Exactly 96, 48 or 24 selects the
    ''' matching fixed button, and any other value, such as 72, is written into txtExpectedVariable
    ''' and selects the variable button.
    ''' </summary>
    Private Sub SetExpectedTubesTCP()
        Try
            If Me.InvokeRequired Then
                Dim del As New MethodInvoker(AddressOf SetExpectedTubesTCP)
                Me.Invoke(del)
            Else
                Select Case iIPExpTubes
                    Case 96
                        radExpected96.Checked = True
                    Case 48
                        radExpected48.Checked = True
                    Case 24
                        radExpected24.Checked = True
                    Case Else
                        ' The Integer is converted implicitly to the text shown in the box.
                        txtExpectedVariable.Text = iIPExpTubes
                        radExpectedVariable.Checked = True
                End Select
            End If
        Catch Ex As Exception
            Trace.TraceError(System.Reflection.MethodInfo.GetCurrentMethod.Name & Now.ToString & " Error is: " & Ex.ToString)
        End Try
    End Sub

#End Region

#Region "ShowIPRackID"
    ''' <summary>
    ''' Copies the rack ID staged in sIPRackID into lblRackID on the UI thread and reports it. The
    ''' field must be set before this call, which oTCPServer_GotSetRackID does.
    ''' </summary>
    Private Sub ShowIPRackID()
        Try
            If Me.InvokeRequired Then
                Dim del As New MethodInvoker(AddressOf ShowIPRackID)
                Me.Invoke(del)
            Else
                lblRackID.Text = sIPRackID
                sTCPMessage = "Command: Set Rack ID to: " & sIPRackID
                ShowTCP()
            End If
        Catch Ex As Exception
            Trace.TraceError(System.Reflection.MethodInfo.GetCurrentMethod.Name & Now.ToString & " Error is: " & Ex.ToString)
        End Try
    End Sub

#End Region

#Region "GotSetRackID"
    ''' <summary>
    ''' Acknowledges the set-rack-ID command before the label changes. A GetRackID that arrives
    ''' before ShowIPRackID finishes could therefore still see the old label text.
    ''' </summary>
    Private Sub oTCPServer_GotSetRackID(ByVal sRackID As String) Handles oTCPServer.GotSetRackID
        Try
            sIPRackID = sRackID
            Dim sSend As String = String.Empty
            If oTCPSettings.EchoCommands Then
                sSend = oTCPSettings.cmdSetRackID
            End If
            oTCPServer.SendData(sSend)
            ShowIPRackID()
        Catch Ex As Exception
            Trace.TraceError(System.Reflection.MethodInfo.GetCurrentMethod.Name & Now.ToString & " Error is: " & Ex.ToString)
        End Try
    End Sub

#End Region

#Region "GotStartScan"

    ''' <summary>
    ''' Sends the acknowledgement first and then only raises blTCPStart. The scan itself is not
    ''' started here, so it depends on code that reads that flag.
    ''' </summary>
    Private Sub oTCPServer_GotStartScan() Handles oTCPServer.GotStartScan
        Try
            Dim sSend As String = String.Empty
            If oTCPSettings.EchoCommands Then
                sSend = oTCPSettings.cmdStartScan
            End If
            oTCPServer.SendData(sSend)
            blTCPStart = True
        Catch Ex As Exception
            Trace.TraceError(System.Reflection.MethodInfo.GetCurrentMethod.Name & Now.ToString & " Error is: " & Ex.ToString)
        End Try
    End Sub

#End Region

#Region "Unknown Command"
    ''' <summary>
    ''' Replies with "?" so the client can tell the command was rejected. With echo on, the
    ''' offending text follows, so an unknown "FOO" returns "?FOO", and with echo off the reply is
    ''' just "?".
    ''' </summary>
    Private Sub oTCPServer_GotUnknownCommand(ByVal sCommand As String) Handles oTCPServer.GotUnknownCommand
        Try
            sTCPMessage = "Unknown Command:'" & sCommand & "'"
            ShowTCP()
            Dim sSend As String = String.Empty
            If oTCPSettings.EchoCommands Then
                sSend = sCommand
            End If
            oTCPServer.SendData("?" & sSend)
        Catch Ex As Exception
            Trace.TraceError(System.Reflection.MethodInfo.GetCurrentMethod.Name & Now.ToString & " Error is: " & Ex.ToString)
        End Try
    End Sub

#End Region

#Region "ShowTCPStarted"
    ''' <summary>
    ''' Shows the address and port stored by oTCPServer_ServerStarted on the UI thread. These fields
    ''' must be filled before this call.
    ''' </summary>
    Private Sub ShowTCPStarted()
        Try
            If Me.InvokeRequired Then
                Dim del As New MethodInvoker(AddressOf ShowTCPStarted)
                Me.Invoke(del)
            Else
                lblIPAddress.Text = sIPAddress
                lblIPPort.Text = sIPPort
                sTCPMessage = "Server Started"
                ShowTCP()
            End If
        Catch Ex As Exception
            Trace.TraceError(System.Reflection.MethodInfo.GetCurrentMethod.Name & Now.ToString & " Error is: " & Ex.ToString)
        End Try
    End Sub

#End Region

#Region "ServerStarted"
    ''' <summary>
    ''' Stores the address and port in fields because the marshalled helper takes no arguments.
    ''' </summary>
    Private Sub oTCPServer_ServerStarted(ByVal sIP As String, ByVal sPort As String) Handles oTCPServer.ServerStarted
        Try
            sIPAddress = sIP
            sIPPort = sPort
            ShowTCPStarted()
        Catch Ex As Exception
            Trace.TraceError(System.Reflection.MethodInfo.GetCurrentMethod.Name & Now.ToString & " Error is: " & Ex.ToString)
        End Try
    End Sub

#End Region

#Region "ServerStopped"
    ''' <summary>
    ''' Resets the address and port labels to "N/A" once the server reports that it has stopped.
    ''' </summary>
    Private Sub oTCPServer_ServerStopped() Handles oTCPServer.ServerStopped
        Try
            sTCPMessage = "Server Stopped"
            ShowTCP()
            lblIPAddress.Text = "N/A"
            lblIPPort.Text = "N/A"
        Catch Ex As Exception
            Trace.TraceError(System.Reflection.MethodInfo.GetCurrentMethod.Name & Now.ToString & " Error is: " & Ex.ToString)
        End Try
    End Sub


#End Region

#Region "mnuOptionsViewTCPIP_CheckStateChanged"
    ''' <summary>
    ''' Shows or hides the TCP settings tab and the TCP log tab as a pair, and tabTCP's presence
    ''' stands for both.
    ''' </summary>
    Private Sub mnuOptionsViewTCPIP_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuOptionsViewTCPIP.CheckStateChanged
        Try
            If mnuOptionsViewTCPIP.Checked Then
                ' IndexOf returns -1 when the tab is absent, so this check keeps the tabs from
                ' being added twice when the check state is set again.
                If tabExport.TabPages.IndexOf(tabTCP) = -1 Then
                    ' Only admin users get the tabs. For anyone else the menu can be checked while
                    ' the tabs stay hidden.
                    If blAdmin Then
                        tabExport.TabPages.Add(tabTCP)
                        tabExport.TabPages.Add(tabTCPIPLog)
                    End If
                End If
            Else
                If tabExport.TabPages.IndexOf(tabTCP) > -1 Then
                    tabExport.TabPages.Remove(tabTCP)
                    tabExport.TabPages.Remove(tabTCPIPLog)
                End If
            End If
        Catch Ex As Exception
            Trace.TraceError(System.Reflection.MethodInfo.GetCurrentMethod.Name & Now.ToString & " Error is: " & Ex.ToString)
        End Try
    End Sub

#End Region

#Region "mnuOptionsEnableTCPIPServer_CheckChanged"
    ''' <summary>
    ''' Starting or stopping the server is paired with the timTCP timer, which runs at 500 ms only
    ''' while the server is enabled.
    ''' </summary>
    Private Sub mnuOptionsEnableTCPIPServer_CheckChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuExportEnableTCPIP.CheckedChanged
        Try
            If mnuExportEnableTCPIP.Checked Then
                InitialiseTCPIP()
                LogMessage("TCP/IP server enabled")
                timTCP.Interval = 500
                timTCP.Enabled = True
            Else
                ' Disconnects the server before the timer is stopped.
                DisconnectTCPIP()
                LogMessage("TCP/IP server disabled")
                timTCP.Enabled = False
            End If
        Catch Ex As Exception
            Trace.TraceError(System.Reflection.MethodInfo.GetCurrentMethod.Name & Now.ToString & " Error is: " & Ex.ToString)
        End Try
    End Sub

#End Region


#End Region


#Region "cboRackSize_SelectedIndexChanged"
    ''' <summary>
    ''' Selects the camera configuration and grid dimensions for the chosen rack size. Index 0 is 96
    ''' (8 x 12), 1 is 48 (6 x 8), 2 is 24 (4 x 6) and 3 is a 96 Matrix glass rack (8 x 12).
    ''' </summary>
    Private Sub cboRackSize_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboRackSize.SelectedIndexChanged
        Try
            ' A Static local keeps its value across calls, so the very first selection change is
            ' skipped and only the load-rack and status steps below run for it. Every later change
            ' applies the full settings.
            Static blInitialised As Boolean = True
            If blInitialised Then
                blInitialised = False
            Else
                Select Case cboRackSize.SelectedIndex
                    Case 0
                        ' Only the first true rack-type flag in this ElseIf chain is used. If no
                        ' flag is true, oCamConfigCurrent keeps its previous object, but the grid
                        ' and other controls below are still reset.
                        If oRackDef.Abgene Then
                            oCamConfigCurrent = oCamConfigAbgene96
                            With oCamConfigCurrent
                                ' An Exposure of -1 marks a configuration that has never been set,
                                ' so defaults are filled in only then. Values edited in the
                                ' property grid survive a later switch back to this rack size.
                                If .Exposure = -1 Then
                                    .Exposure = 50000
                                    .Gain = 3000
                                    .XOffset = 18
                                    .YOffset = 40
                                    .XSize = 2024
                                    .YSize = 1364
                                End If
                            End With
                        ElseIf oRackDef.Matrix Then
                            oCamConfigCurrent = oCamConfigMatrix96
                            With oCamConfigCurrent
                                If .Exposure = -1 Then
                                    .Exposure = 40837
                                    .Gain = 10000
                                    .XOffset = 18
                                    .YOffset = 40
                                    .XSize = 2024
                                    .YSize = 1364
                                End If
                            End With
                        ElseIf oRackDef.Nunc Then
                            oCamConfigCurrent = oCamConfigNunc96
                            With oCamConfigCurrent
                                If .Exposure = -1 Then
                                    .Exposure = 40837
                                    .Gain = 10000
                                    .XOffset = 18
                                    .YOffset = 40
                                    .XSize = 2024
                                    .YSize = 1364
                                End If
                            End With

                        ElseIf oRackDef.Remp Then
                            oCamConfigCurrent = oCamConfigRemp96
                            With oCamConfigCurrent
                                If .Exposure = -1 Then
                                    .Exposure = 56252
                                    .Gain = 3500
                                    .XOffset = 18
                                    .YOffset = 40
                                    .XSize = 2024
                                    .YSize = 1364
                                End If
                            End With
                        ElseIf oRackDef.Other Then
                            oCamConfigCurrent = oCamConfigOther96
                            With oCamConfigCurrent
                                If .Exposure = -1 Then
                                    .Exposure = 8000
                                    .Gain = 56000
                                    .XOffset = 18
                                    .YOffset = 40
                                    .XSize = 2024
                                    .YSize = 1364
                                End If
                            End With
                        End If
                        ' The same control reset is repeated in every size case, and only the row
                        ' and column counts and the expected-tubes radio button differ.
                        numRows.Enabled = True
                        numCols.Enabled = True
                        radAbgene.Enabled = True
                        radMatrix.Enabled = True
                        radNunc.Enabled = True
                        radOther.Enabled = True
                        numRows.Value = 8
                        numCols.Value = 12
                        panSolo.Visible = False
                        lblRackID.Text = String.Empty
                        ' Points the property grid at the selected configuration object, so edits
                        ' in the grid change that object directly.
                        pgCamConfig.SelectedObject = oCamConfigCurrent
                        radExpected96.Checked = True
                    Case 1
                        If oRackDef.Abgene Then
                            oCamConfigCurrent = oCamConfigAbgene48
                            With oCamConfigCurrent
                                If .Exposure = -1 Then
                                    .Exposure = 50000
                                    .Gain = 3000
                                    .XOffset = 18
                                    .YOffset = 40
                                    .XSize = 2024
                                    .YSize = 1364
                                End If
                            End With
                        ElseIf oRackDef.Matrix Then
                            ' The 48 Matrix defaults use a different image window from most other
                            ' cases: offset 0/50 and size 2048 x 1450 instead of 18/40 and 2024 x
                            ' 1364.
                            oCamConfigCurrent = oCamConfigMatrix48
                            With oCamConfigCurrent
                                If .Exposure = -1 Then
                                    .Exposure = 40837
                                    .Gain = 10000
                                    .XOffset = 0
                                    .YOffset = 50
                                    .XSize = 2048
                                    .YSize = 1450
                                End If
                            End With
                        ElseIf oRackDef.Nunc Then
                            oCamConfigCurrent = oCamConfigNunc48
                            With oCamConfigCurrent
                                If .Exposure = -1 Then
                                    .Exposure = 40837
                                    .Gain = 10000
                                    .XOffset = 18
                                    .YOffset = 40
                                    .XSize = 2024
                                    .YSize = 1364
                                End If
                            End With
                        ElseIf oRackDef.Remp Then
                            ' The 48 Remp defaults also use the 0/50, 2048 x 1450 window.
                            oCamConfigCurrent = oCamConfigRemp48
                            With oCamConfigCurrent
                                If .Exposure = -1 Then
                                    .Exposure = 56252
                                    .Gain = 3500
                                    .XOffset = 0
                                    .YOffset = 50
                                    .XSize = 2048
                                    .YSize = 1450
                                End If
                            End With
                        ElseIf oRackDef.Other Then
                            oCamConfigCurrent = oCamConfigOther48
                            With oCamConfigCurrent
                                If .Exposure = -1 Then
                                    .Exposure = 8000
                                    .Gain = 56000
                                    .XOffset = 18
                                    .YOffset = 40
                                    .XSize = 2024
                                    .YSize = 1364
                                End If
                            End With
                        End If
                        numRows.Enabled = True
                        numCols.Enabled = True
                        radAbgene.Enabled = True
                        radMatrix.Enabled = True
                        radNunc.Enabled = True
                        radOther.Enabled = True
                        numRows.Value = 6
                        numCols.Value = 8
                        panSolo.Visible = False
                        lblRackID.Text = String.Empty
                        pgCamConfig.SelectedObject = oCamConfigCurrent
                        radExpected48.Checked = True
                    Case 2
                        If oRackDef.Abgene Then
                            oCamConfigCurrent = oCamConfigAbgene24
                            With oCamConfigCurrent
                                If .Exposure = -1 Then
                                    .Exposure = 50000
                                    .Gain = 3000
                                    .XOffset = 18
                                    .YOffset = 40
                                    .XSize = 2024
                                    .YSize = 1364
                                End If
                            End With
                        ElseIf oRackDef.Matrix Then
                            oCamConfigCurrent = oCamConfigMatrix24
                            With oCamConfigCurrent
                                If .Exposure = -1 Then
                                    .Exposure = 40837
                                    .Gain = 10000
                                    .XOffset = 18
                                    .YOffset = 40
                                    .XSize = 2024
                                    .YSize = 1364
                                End If
                            End With
                        ElseIf oRackDef.Nunc Then
                            oCamConfigCurrent = oCamConfigNunc24
                            With oCamConfigCurrent
                                If .Exposure = -1 Then
                                    .Exposure = 40837
                                    .Gain = 10000
                                    .XOffset = 18
                                    .YOffset = 40
                                    .XSize = 2024
                                    .YSize = 1364
                                End If
                            End With
                        ElseIf oRackDef.Remp Then
                            oCamConfigCurrent = oCamConfigRemp24
                            With oCamConfigCurrent
                                If .Exposure = -1 Then
                                    .Exposure = 56252
                                    .Gain = 3500
                                    .XOffset = 18
                                    .YOffset = 40
                                    .XSize = 2024
                                    .YSize = 1364
                                End If
                            End With
                        ElseIf oRackDef.Other Then
                            oCamConfigCurrent = oCamConfigOther24
                            With oCamConfigCurrent
                                If .Exposure = -1 Then
                                    .Exposure = 8000
                                    .Gain = 56000
                                    .XOffset = 18
                                    .YOffset = 40
                                    .XSize = 2024
                                    .YSize = 1364
                                End If
                            End With
                        End If
                        numRows.Enabled = True
                        numCols.Enabled = True
                        radAbgene.Enabled = True
                        radMatrix.Enabled = True
                        radNunc.Enabled = True
                        radOther.Enabled = True
                        numRows.Value = 4
                        numCols.Value = 6
                        panSolo.Visible = False
                        lblRackID.Text = String.Empty
                        pgCamConfig.SelectedObject = oCamConfigCurrent
                        radExpected24.Checked = True
                    Case 3
                        ' The glass-rack case does not depend on a rack-type flag and always uses
                        ' the Matrix glass configuration.
                        oCamConfigCurrent = oCamConfigMatrix96Glass
                        With oCamConfigCurrent
                            If .Exposure = -1 Then
                                .Exposure = 40837
                                .Gain = 10000
                                .XOffset = 18
                                .YOffset = 40
                                .XSize = 2024
                                .YSize = 1364
                            End If
                        End With
                        numRows.Enabled = True
                        numCols.Enabled = True
                        radAbgene.Enabled = True
                        radMatrix.Enabled = True
                        radNunc.Enabled = True
                        radOther.Enabled = True
                        numRows.Value = 8
                        numCols.Value = 12
                        panSolo.Visible = False
                        lblRackID.Text = String.Empty
                        pgCamConfig.SelectedObject = oCamConfigCurrent
                        radExpected96.Checked = True

                End Select
            End If

            ' The Load button is re-enabled only when no scan is running. The status then always
            ' asks for a reload, because the rack layout has changed.
            If blScanning = False Then
                btnLoad.Enabled = True
                mnuSystemLoad.Enabled = True
            End If
            ShowStatus("Load Rack Required")


        Catch Ex As Exception
            Trace.TraceError(System.Reflection.MethodInfo.GetCurrentMethod.Name & Now.ToString & " Error is: " & Ex.ToString)
        End Try
    End Sub
#End Region

#Region "NumOfCodesChanged"
    ''' <summary>
    ''' Syncs the combo, the expected-tubes selection and oStatus.is96Rack with oRackDef.NumOfCodes.
    ''' is96Rack is True only for exactly 96 codes.
    ''' </summary>
    Private Sub NumOfCodesChanged()
        Try
            ' When the combo reads "Quick Select", the combo and the expected-tubes controls are
            ' left alone, but the load button and status are still updated.
            If Not cboRackSize.Text = "Quick Select" Then
                Select Case oRackDef.NumOfCodes
                    Case 96
                        cboRackSize.Text = "96 Tubes"
                        radExpected96.Checked = True
                        oStatus.is96Rack = True
                    Case 48
                        cboRackSize.Text = "48 Tubes"
                        radExpected48.Checked = True
                        oStatus.is96Rack = False
                    Case 24
                        cboRackSize.Text = "24 Tubes"
                        radExpected24.Checked = True
                        oStatus.is96Rack = False

                    ' For any other count, such as 72, the text of lblNumOfCodes is copied rather
                    ' than the number. This relies on that label matching NumOfCodes, which
                    ' lblNumOfCodes_TextChanged keeps true for numeric text.
                    Case Else
                        txtExpectedVariable.Text = lblNumOfCodes.Text
                        radExpectedVariable.Checked = True
                        oStatus.is96Rack = False
                End Select
            End If

            If blScanning = False Then
                btnLoad.Enabled = True
                mnuSystemLoad.Enabled = True
            End If
            ShowStatus("Load Rack Required")

        Catch Ex As Exception
            Trace.TraceError(System.Reflection.MethodInfo.GetCurrentMethod.Name & Now.ToString & " Error is: " & Ex.ToString)
        End Try
    End Sub

#End Region

#Region "lblNumOfCodes_TextChanged"
    ''' <summary>
    ''' Feeds the label's text back into oRackDef.NumOfCodes. Text that is not numeric leaves the
    ''' old value in place.
    ''' </summary>
    Private Sub lblNumOfCodes_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblNumOfCodes.TextChanged
        Try
            ' IsNumeric also accepts text such as "3.7", which CInt rounds to 4. Text too large
            ' for an Integer makes CInt throw, and the empty Catch ignores that, so NumOfCodes
            ' keeps its old value.
            If IsNumeric(lblNumOfCodes.Text) Then
                oRackDef.NumOfCodes = CInt(lblNumOfCodes.Text)
            End If
        Catch ex As Exception

        End Try
    End Sub

#End Region

#Region "DalmeNo"

    ''' <summary>
    ''' Reacts to the rack sensor and, when every precondition holds, loads the rack and starts a
    ''' scan. blScanning acts as a guard against re-entry, and each early exit after the flag is set
    ''' clears it again.
    ''' </summary>
    Private Sub SteribarSensor_RackPresent(ByVal blState As Boolean) Handles SteribarSensor.RackPresent
        Console.WriteLine("Sensor state: {0}", blState)
        ' A sensor change that arrives while a scan is running is ignored entirely, including the
        ' update of blRackSensed.
        If blScanning Then
            Exit Sub
        End If
        blScanning = True
        Try
            If Not server Is Nothing Then
                ' Passes the raw state to server before any of the gating checks below, whenever
                ' server exists.
                server.pRackStateChanged = blState
            End If
            ' Removing the rack while the Nunc start delay is pending cancels the delayed scan.
            ' This path returns without updating blRackSensed.
            If blState = False AndAlso timNuncDelay.Enabled Then
                timNuncDelay.Enabled = False
                blScanning = False
                Exit Sub
            Else
                blRackSensed = blState
                ' The checks run in this order: logged in, not setting an ROI, not in solo mode,
                ' start-up finished and auto scan ticked. Any failure clears blScanning and
                ' returns.
                If blLoggedIn = False Then
                    blScanning = False
                    Exit Sub
                Else

                    If blSettingROI Then
                        blScanning = False

                        Exit Sub
                    End If
                    ' An open remove-rack form is closed on any sensor change, insertion or
                    ' removal, once the login and ROI checks pass.
                    If Not fRemoveRack Is Nothing Then
                        fRemoveRack.Close()
                        fRemoveRack = Nothing
                    End If
                    If blSoloMode Then
                        blScanning = False

                        Exit Sub
                    End If
                    If blStartUpComplete = False Then
                        blScanning = False

                        Exit Sub
                    End If
                    If mnuEnableAutoScan.Checked = False Then
                        blScanning = False

                        Exit Sub
                    End If
                    If blState Then
                        ' A True result from CheckHardware(False) returns at once and leaves
                        ' blScanning True, so later sensor events are ignored until something else
                        ' clears the flag.
                        Dim blReturn As Boolean = CheckHardware(False)
                        If blReturn = True Then
                            Exit Sub
                        Else
                            ' LoadRack runs only if the Load button is still enabled, and the
                            ' button and menu are disabled first so that a manual load cannot
                            ' overlap this one.
                            If btnLoad.Enabled Then
                                btnLoad.Enabled = False
                                mnuSystemLoad.Enabled = False
                                ShowStatus("Loading rack")
                                LoadRack()
                            End If

                            ResetDecoder()
                            ' For Nunc racks the scan is deferred by 1000 ms through timNuncDelay,
                            ' and blScanning stays True during the wait. Other rack types call
                            ' StartScan straight away.
                            If oRackDef.Nunc Then
                                timNuncDelay.Interval = 1000
                                timNuncDelay.Enabled = True
                            Else
                                StartScan()
                            End If


                        End If
                    Else
                        ' When the rack is removed with no Nunc delay pending, only the guard is
                        ' released.
                        blScanning = False
                    End If

                End If
            End If

        Catch Ex As Exception
            Trace.TraceError(System.Reflection.MethodInfo.GetCurrentMethod.Name & Now.ToString & " Error is: " & Ex.ToString)
        End Try
    End Sub

#End Region

#Region "timStartScan_Tick"

    ''' <summary>
    ''' Disabling the timer first makes this a one-shot tick, so StartScan is not repeated every
    ''' interval. Sleep(False) is called before the scan starts.
    ''' </summary>
    Private Sub timStartScan_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles timStartScan.Tick
        Try
            timStartScan.Enabled = False

            Sleep(False)

            StartScan()


        Catch Ex As Exception
            Trace.TraceError(System.Reflection.MethodInfo.GetCurrentMethod.Name & Now.ToString & " Error is: " & Ex.ToString)
        End Try
    End Sub

#End Region

#Region "mvSmart_OnVideoWindowKey"
    Private Sub mvSmart_OnVideoWindowKey(ByVal sender As Object, ByVal e As AxElvoNo._IElvoNoEvents_OnVideoWindowKeyEvent) Handles mvSmart.OnVideoWindowKey

    End Sub

#End Region

#Region "mvSmart_Paused"
    ''' <summary>
    ''' When the video control reports that it has paused, the pHide panel is shown.
    ''' </summary>
    Private Sub mvSmart_Paused(ByVal sender As Object, ByVal e As System.EventArgs) Handles mvSmart.Paused
        Try
            pHide.Visible = True
        Catch Ex As Exception
            Trace.TraceError(System.Reflection.MethodInfo.GetCurrentMethod.Name & Now.ToString & " Error is: " & Ex.ToString)
        End Try
    End Sub

#End Region

End Class
