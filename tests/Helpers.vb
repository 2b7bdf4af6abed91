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
    ''' Runs the action while a timer answers each message box and login that opens with the next
    ''' answer, as a user clicks it: a button's text, or "user/password" (or "Cancel") for a login.
    ''' onShown sees each text before it is answered. Returns the texts ("Login" for a login).
    ''' </summary>
    Public Function AnswerDialogs(ByVal action As Action, ByVal answers As String(), Optional ByVal onShown As Action(Of String) = Nothing) As List(Of String)
        Dim texts As New List(Of String)
        Dim t As New Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms
                                   If f.GetType().Name = "frmLogin" AndAlso f.Visible Then
                                       texts.Add("Login")
                                       Dim sLogin() As String = If(texts.Count <= answers.Length, answers(texts.Count - 1), "Cancel").Split("/"c)
                                       Dim boxes = f.Controls.OfType(Of TextBox).ToArray()
                                       If sLogin.Length = 2 Then
                                           boxes(0).Text = sLogin(0)
                                           boxes(1).Text = sLogin(1)
                                       End If
                                       f.Controls.OfType(Of Button).First(Function(b) b.Text = If(sLogin.Length = 2, "OK", "Cancel")).PerformClick()
                                       Exit For
                                   End If
                                   If f.GetType().Name = "MessageBoxForm" AndAlso f.Visible Then
                                       Dim sText As String = CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f))
                                       texts.Add(sText)
                                       If onShown IsNot Nothing Then onShown(sText)
                                       Dim sAnswer As String = If(texts.Count <= answers.Length, answers(texts.Count - 1), "OK")
                                       For Each c As Control In f.Controls
                                           If TypeOf c Is Button AndAlso c.Text = sAnswer Then CType(c, Button).PerformClick()
                                       Next
                                       Exit For
                                   End If
                               Next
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
