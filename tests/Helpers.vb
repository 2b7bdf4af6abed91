Imports System.IO
Imports System.Reflection

<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>What the tests share: the message pump, the dialogs a user answers, the sensor-board pins.</summary>
Public Module Helpers

    ''' <summary>Runs the message loop for a while, as the programs' timers need.</summary>
    Public Sub Pump(ByVal iMilliseconds As Integer)
        Dim dEnd As Date = Now.AddMilliseconds(iMilliseconds)
        Do While Now < dEnd
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
    End Sub

    ''' <summary>
    ''' Runs the action while a timer answers each dialog that opens with the next answer, as a
    ''' user does: a message box gets the button with that text; any other dialog gets the
    ''' answer's parts (split at "/"; a path starting with "/" into a file dialog's name box) typed
    ''' into its text boxes and its OK (its accept button) clicked, or Cancel for
    ''' "Cancel". onShown sees each dialog's text (a message box's message, else its title) before
    ''' it is answered. Returns the texts.
    ''' </summary>
    Public Function AnswerDialogs(ByVal action As Action, ByVal answers As String(), Optional ByVal onShown As Action(Of String) = Nothing) As List(Of String)
        Dim texts As New List(Of String)
        Dim t As New Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               Dim f As Form = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(w) w.Visible AndAlso w.Modal)
                               If f Is Nothing Then Exit Sub
                               Dim blMessage As Boolean = f.GetType().Name = "MessageBoxForm"
                               Dim sText As String = If(blMessage, CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)), f.Text)
                               texts.Add(sText)
                               If onShown IsNot Nothing Then onShown(sText)
                               Dim sAnswer As String = If(texts.Count <= answers.Length, answers(texts.Count - 1), If(blMessage, "OK", "Cancel"))
                               Dim controls = AllControls(f)
                               If Not blMessage AndAlso sAnswer <> "Cancel" Then
                                   If sAnswer.StartsWith("/") Then
                                       ' A file dialog: the path goes into its file name box.
                                       controls.OfType(Of ComboBox).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = sAnswer
                                   ElseIf sAnswer <> "OK" Then
                                       Dim aParts() As String = sAnswer.Split("/"c)
                                       Dim boxes = controls.OfType(Of TextBox).ToArray()
                                       For i As Integer = 0 To aParts.Length - 1
                                           boxes(i).Text = aParts(i)
                                       Next
                                   End If
                                   If f.AcceptButton IsNot Nothing Then
                                       f.AcceptButton.PerformClick()
                                       Exit Sub
                                   End If
                                   sAnswer = "OK"
                               End If
                               controls.OfType(Of Button).First(Function(b) b.Text.Replace("&", "") = sAnswer).PerformClick()
                           End Sub
        t.Start()
        Try
            action()
        Finally
            t.Stop()
            t.Dispose()
        End Try
        Return texts
    End Function

    Private Function AllControls(ByVal parent As Control) As List(Of Control)
        Dim found As New List(Of Control)
        For Each c As Control In parent.Controls
            found.Add(c)
            found.AddRange(AllControls(c))
        Next
        Return found
    End Function

    ''' <summary>The sensor-board stand-in's state file, made anew for each test that plugs it in.</summary>
    Public Sub PlugInSensorBoard(Optional ByVal iPins As Integer = 0)
        UnplugSensorBoard()
        SetPins(iPins)
    End Sub

    Public Sub UnplugSensorBoard()
        Dim sOld As String = Environment.GetEnvironmentVariable("SENSOR_BOARD_STATE")
        If sOld IsNot Nothing AndAlso sOld.StartsWith(Path.GetTempPath()) Then File.Delete(sOld)
        Environment.SetEnvironmentVariable("SENSOR_BOARD_STATE", Path.Combine(Path.GetTempPath(), "sensor-" & Guid.NewGuid().ToString("N")))
    End Sub

    Public Sub SetPins(ByVal iPins As Integer)
        File.WriteAllText(Environment.GetEnvironmentVariable("SENSOR_BOARD_STATE"), iPins.ToString())
    End Sub

    Public Function Pins() As Integer
        Return CInt(File.ReadAllText(Environment.GetEnvironmentVariable("SENSOR_BOARD_STATE")).Trim())
    End Function

    ''' <summary>A menu item found by its text, as a user finds it.</summary>
    Public Function MenuItem(ByVal f As Form, ByVal sText As String) As ToolStripMenuItem
        Dim found As ToolStripMenuItem = Nothing
        Dim search As Action(Of ToolStripItemCollection) = Nothing
        search = Sub(items)
                     For Each item As ToolStripItem In items
                         Dim mi As ToolStripMenuItem = TryCast(item, ToolStripMenuItem)
                         If mi Is Nothing Then Continue For
                         If mi.Text.Replace("&", "") = sText Then found = mi
                         search(mi.DropDownItems)
                     Next
                 End Sub
        search(f.MainMenuStrip.Items)
        Return found
    End Function

End Module
