' Handlers on the scan form that show or hide export tab pages from menu check states, save and
' restore an object's public properties through CSettings by reflection, copy, cut, search and
' save the results and activity text boxes, start and stop a TCP server on a background thread,
' and switch 1D barcode support on and off. Tab toggles add a page only when IndexOf reports it
' absent and remove it only when present, so repeated toggles never duplicate or fail.
' SaveProperties and GetProperties build the same settings name from the object's type, so values
' written by one are found by the other. Every method catches its own exceptions and writes them
' to Trace with the method name and time instead of raising them. ShowTCP marshals onto the UI
' thread because it can be called from the server's thread.
Imports System
Imports System.IO
Imports System.Windows.Forms
Imports System.Data
Imports System.Management
Imports System.Drawing.Printing
Imports Microsoft.Win32
Imports System.Threading


Partial Public Class frmSmartScan
    Inherits System.Windows.Forms.Form

#Region "Methods"
#Region "Form Admin"
    Private Sub mnuExportXL_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuExportXL.CheckStateChanged
        ' For non-admin users check changes are ignored, so the XL tab stays as it was.
        If blAdmin = False Then Return
        Try
            If mnuExportXL.Checked = True Then
                ' IndexOf returns -1 when the page is not in the collection; checking first stops
                ' the page being added twice.
                If tabExport.TabPages.IndexOf(tabXL) = -1 Then tabExport.TabPages.Add(tabXL)
            Else
                ' The page object is kept by the form after removal, so checking the item again
                ' re-adds the same page.
                If tabExport.TabPages.IndexOf(tabXL) > -1 Then tabExport.TabPages.Remove(tabXL)
            End If
        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodBase.GetCurrentMethod().Name & Now.ToString & " Error is: " & ex.ToString)
        End Try
    End Sub
    Private Sub mnuExportXML_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuExportXML.CheckStateChanged
        ' Same admin guard and add-if-absent, remove-if-present rule as the XL handler, applied to
        ' the XML tab.
        If blAdmin = False Then Return
        Try
            If mnuExportXML.Checked = True Then
                If tabExport.TabPages.IndexOf(tabXML) = -1 Then tabExport.TabPages.Add(tabXML)
            Else
                If tabExport.TabPages.IndexOf(tabXML) > -1 Then tabExport.TabPages.Remove(tabXML)
            End If
        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodBase.GetCurrentMethod().Name & Now.ToString & " Error is: " & ex.ToString)
        End Try
    End Sub
#End Region

#Region "Form Properties"
    ''' <summary>
    ''' Writes each readable public property of ob to CSettings under a name derived from its type,
    ''' for GetProperties to read back later.
    ''' </summary>
    Private Sub SaveProperties(ByVal ob As Object, Optional ByVal sPrefix As String = "")
        Try
            Dim sObject As String = ob.GetType.Name
            ' Drops the first character of the type name and prepends sPrefix; e.g. a type named
            ' CScanner with prefix Top gives TopScanner, used as both section and key below.
            sObject = sPrefix & sObject.Substring(1, sObject.Length - 1)
            Dim props() As System.Reflection.PropertyInfo = ob.GetType.GetProperties
            Dim cs As New CSettings(True)
            Dim sVal As String
            Dim prp As System.Reflection.PropertyInfo
            For Each prp In props
                sVal = "" 'Avoid previous object properties persisting if not explicitly set
                If prp.CanRead Then
                    ' Each value is stored under the property's name; if any getter throws, the
                    ' loop ends in the Catch and the properties after it are not saved.
                    cs.SaveSetting(sObject, sObject, prp.Name, ob.GetType.GetProperty(prp.Name).GetValue(ob, Nothing))
                End If
            Next prp
            cs = Nothing
            prp = Nothing
            props = Nothing
            GC.Collect()
        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodBase.GetCurrentMethod().Name & Now.ToString & " Error is: " & ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Restores String, Int32 and Boolean properties of ob from the settings saved by
    ''' SaveProperties under the same derived name.
    ''' </summary>
    Private Sub GetProperties(ByVal ob As Object, Optional ByVal sPrefix As String = "")
        Try
            Dim sObject As String = ob.GetType.Name
            ' Must match the derivation in SaveProperties exactly, or the stored values are not
            ' found.
            sObject = sPrefix & sObject.Substring(1, sObject.Length - 1)
            Dim oFI As New FileInfo(LocalAppDataPath(False) & "\" & sObject & ".xml")
            ' With no settings file named after the object under the local app data path, ob keeps
            ' its current values unchanged.
            If Not oFI.Exists Then Return
            Dim props() As System.Reflection.PropertyInfo = ob.GetType.GetProperties
            Dim cs As New CSettings(True)
            Dim sType, sVal, sDefault As String
            Dim iVal, iDefault As Integer
            Dim bVal, bDefault As Boolean
            Dim prp As System.Reflection.PropertyInfo
            For Each prp In props
                sType = prp.PropertyType.ToString
                ' Properties of any other type are skipped and keep their current values.
                Select Case sType
                    Case "System.String"
                        sDefault = String.Empty
                        sVal = cs.GetSetting(sObject, sObject, prp.Name, sDefault)
                        ' Read-only properties are still looked up, but only writable ones are
                        ' assigned.
                        If prp.CanWrite Then prp.SetValue(ob, sVal, Nothing)
                    Case "System.Int32"
                        ' -1 is passed as the default value for integer settings.
                        iDefault = -1
                        iVal = cs.GetSetting(sObject, sObject, prp.Name, iDefault)
                        If prp.CanWrite Then prp.SetValue(ob, iVal, Nothing)
                    Case "System.Boolean"
                        ' False is passed as the default value for Boolean settings.
                        bDefault = False
                        bVal = cs.GetSetting(sObject, sObject, prp.Name, bDefault)
                        If prp.CanWrite Then prp.SetValue(ob, bVal, Nothing)
                End Select
            Next prp
            cs = Nothing
            prp = Nothing
            props = Nothing
            GC.Collect()
        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodBase.GetCurrentMethod().Name & Now.ToString & " Error is: " & ex.ToString)
        End Try
    End Sub
#End Region

#Region "Shared Export Methods"
    Private Sub btnTableCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTableCopy.Click
        Try
            ' Selecting everything first makes SelectedText hold the whole table;
            ' Clipboard.SetText throws on empty text, so an empty box ends in the Catch.
            txtResults.Select(0, txtResults.Text.Length)
            Clipboard.SetText(txtResults.SelectedText)
        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodBase.GetCurrentMethod().Name & Now.ToString & " Error is: " & ex.ToString)
        End Try
    End Sub

    Private Sub btnTableCut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTableCut.Click
        Try
            ' Copies only the current selection; with nothing selected SetText throws and the text
            ' is not cleared.
            Clipboard.SetText(txtResults.SelectedText)
            txtResults.SelectedText = ""
        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodBase.GetCurrentMethod().Name & Now.ToString & " Error is: " & ex.ToString)
        End Try
    End Sub

    Private Sub btnTableSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTableSearch.Click
        Try
            ' Focus is set first so the selection made below is shown highlighted.
            txtResults.Focus()
            Dim sSearchText As String
            Dim lStart As Long
            sSearchText = txtTableSearch.Text
            ' An empty search box returns without searching or showing a message.
            If sSearchText = "" Then Exit Sub

            'Look for the search text, starting from the beginning of the text
            'Return the point at which the text was found
            lStart = InStr(1, txtResults.Text, sSearchText, CompareMethod.Text)

            'If the search was successful (Start > 0), 
            If lStart > 0 Then
                'Select the text, and 
                'put the caret into the text field
                txtResults.SelectionStart = lStart - 1
                ' InStr gave a 1-based position, hence lStart - 1 above; e.g. a match at 5 selects
                ' from index 4 for the search text's length. Each click searches from the start,
                ' so repeated clicks select the same first match.
                txtResults.SelectionLength = Len(sSearchText)
                txtResults.ScrollToCaret()
            Else
                'Alert the user if the text was not found
                MsgBox("Search text was not found.", MsgBoxStyle.Exclamation)
            End If

        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodBase.GetCurrentMethod().Name & Now.ToString & " Error is: " & ex.ToString)
        End Try
    End Sub

    Private Sub btnTableSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTableSave.Click
        Try
            Dim sw As StreamWriter
            Dim oSave As New SaveFileDialog()
            Dim iSaveResult As DialogResult
            With oSave
                .DefaultExt = "*.txt"
                ' The rack ID shown on the form is offered as the file name.
                .FileName = lblRackID.Text
                .InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
                .OverwritePrompt = True
                .RestoreDirectory = True
                .Filter = "Text Files (*.txt)|*.txt"
                .Title = "Save Rack Table"
                iSaveResult = .ShowDialog
            End With
            ' A cancelled dialog leaves the file untouched.
            If iSaveResult <> DialogResult.OK Then Exit Sub
            ' False opens the file for overwrite rather than append.
            sw = New StreamWriter(oSave.FileName, False)
            Try
                sw.Write(txtResults.Text)
                sw.Flush()
            Finally
                ' The Finally closes the file even if writing fails; the error then reaches the
                ' outer Catch.
                sw.Close()
            End Try
            sw = Nothing
            GC.Collect()
        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodBase.GetCurrentMethod().Name & Now.ToString & " Error is: " & ex.ToString)
        End Try
    End Sub

    Private Sub btnActivityCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnActivityCopy.Click
        Try
            ' Unlike the table copy, only the selected part of the log is copied.
            Clipboard.SetText(txtLog.SelectedText)
        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodBase.GetCurrentMethod().Name & Now.ToString & " Error is: " & ex.ToString)
        End Try
    End Sub

    Private Sub btnActivityCut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnActivityCut.Click
        Try
            Clipboard.SetText(txtLog.SelectedText)
            txtLog.SelectedText = ""
        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodBase.GetCurrentMethod().Name & Now.ToString & " Error is: " & ex.ToString)
        End Try
    End Sub

    Private Sub btnActivitySave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnActivitySave.Click
        Try
            Dim sw As StreamWriter
            Dim oSave As New SaveFileDialog()
            Dim iSaveResult As DialogResult
            With oSave
                .DefaultExt = "*.rtf"
                .FileName = lblRackID.Text
                .InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
                .OverwritePrompt = True
                .RestoreDirectory = True
                .Filter = "Rich Text Files (*.rtf)|*.rtf"
                .Title = "Save Activity Log"
                iSaveResult = .ShowDialog
            End With
            If iSaveResult <> DialogResult.OK Then Exit Sub
            ' The log's Text property is written as-is to the chosen .rtf file, replacing any
            ' existing content.
            sw = New StreamWriter(oSave.FileName, False)
            Try
                sw.Write(txtLog.Text)
                sw.Flush()
            Finally
                sw.Close()
            End Try
            sw = Nothing
            GC.Collect()
        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodBase.GetCurrentMethod().Name & Now.ToString & " Error is: " & ex.ToString)
        End Try
    End Sub

    Private Sub btnActivitySearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnActivitySearch.Click
        Try
            txtLog.Focus()
            Dim sSearchText As String
            Dim lStart As Long

            sSearchText = txtActivitySearch.Text
            ' Same search as the table handler, applied to the activity log and its own search
            ' box.
            If sSearchText = "" Then Exit Sub

            'Look for the search text, starting from the beginning of the text
            'Return the point at which the text was found
            lStart = InStr(1, txtLog.Text, sSearchText, CompareMethod.Text)

            'If the search was successful (Start > 0), 
            If lStart > 0 Then
                'Select the text, and 
                'put the caret into the text field
                txtLog.SelectionStart = lStart - 1
                txtLog.SelectionLength = Len(sSearchText)
                txtLog.ScrollToCaret()
            Else
                'Alert the user if the text was not found
                MsgBox("Search text was not found.", MsgBoxStyle.Exclamation)
            End If
        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodBase.GetCurrentMethod().Name & Now.ToString & " Error is: " & ex.ToString)
        End Try
    End Sub

#End Region

#Region "TCP/IP Server"
    ''' <summary>
    ''' Prepends sTCPMessage with a date and time stamp to the TCP log; the message is read from a
    ''' form field set before the call.
    ''' </summary>
    Private Sub ShowTCP()
        Try
            If Me.InvokeRequired Then
                ' Invoke re-runs this method on the UI thread and blocks the calling thread until
                ' it finishes.
                Me.Invoke(New MethodInvoker(AddressOf ShowTCP))
            Else
                ' New entries are prepended, so the newest message is always at the top.
                txtTCPLog.Text = Now.ToShortDateString & " " & Now.ToString("HH:mm:ss") & " " & sTCPMessage & vbCrLf & txtTCPLog.Text
            End If
        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodBase.GetCurrentMethod().Name & Now.ToString & " Error is: " & ex.ToString)
        End Try
    End Sub

    Private Sub InitialiseTCPIP()
        Try
            ' An existing server object is reused; only a missing one is created.
            If oTCPServer Is Nothing Then oTCPServer = New cTCPServer
            With oTCPServer
                ' Each call starts a new thread running the server's Main.
                ServerThread = New Thread(AddressOf .Main)
                ServerThread.Name = "TCPIPSERVER"
                ' As a background thread it does not keep the process alive after the form closes.
                ServerThread.IsBackground = True
                ServerThread.Start()
                LogMessage("TCP/IP Server Initialised")
            End With
        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodBase.GetCurrentMethod().Name & Now.ToString & " Error is: " & ex.ToString)
        End Try
    End Sub

    Public Sub DisconnectTCPIP()
        Try
            ' Calls StopServer on the server object when one exists; the server thread is not
            ' waited on here.
            If Not oTCPServer Is Nothing Then
                oTCPServer.StopServer()
                GC.Collect()
            Else
                Trace.TraceError("nothing")
            End If
        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodBase.GetCurrentMethod().Name & Now.ToString & " Error is: " & ex.ToString)
        End Try
    End Sub

#End Region
#End Region

#Region "1D Barcode Reader"
    ''' <summary>
    ''' Shows the 1D tabs, loads the 1D config and starts its timer when checked; reverses all of
    ''' this when unchecked.
    ''' </summary>
    Private Sub mnuOptions1D_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuOptions1D.CheckedChanged
        Try
            If mnuOptions1D.Checked = True Then
                If tabExport.TabPages.IndexOf(tab1D) = -1 Then tabExport.TabPages.Add(tab1D)
                If tabExport.TabPages.IndexOf(tab1DConfig) = -1 Then tabExport.TabPages.Add(tab1DConfig)
                ' The property grid is bound to o1DConfig before LoadConfig1D runs.
                pg1D.SelectedObject = o1DConfig
                LoadConfig1D()
                ' The 1D timer fires every 400 ms while 1D support is on.
                tim1D.Interval = 400
                tim1D.Enabled = True
            Else
                If tabExport.TabPages.IndexOf(tab1D) > -1 Then tabExport.TabPages.Remove(tab1D)
                If tabExport.TabPages.IndexOf(tab1DConfig) > -1 Then tabExport.TabPages.Remove(tab1DConfig)
                tim1D.Enabled = False
                UnloadConfig1D()
                ' If rack ID was set to come from the 1D reader, the check moves to
                ' mnuRackIDBefore so it no longer points at the reader just switched off.
                If mnuRackID1D.Checked = True Then
                    mnuRackID1D.Checked = False
                    mnuRackIDBefore.Checked = True
                End If
            End If
        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodBase.GetCurrentMethod().Name & Now.ToString & " Error is: " & ex.ToString)
        End Try
    End Sub
#End Region
End Class
