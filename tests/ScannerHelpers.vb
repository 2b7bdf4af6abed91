Imports System.IO
Imports System.Reflection
Imports VisionMate_96

''' <summary>Starting VisionMate96 as a user does, on settings of its own, and looking inside it.</summary>
Public Module ScannerHelpers

    ''' <summary>
    ''' As a new start of the program: the shared objects new, a new settings folder, no stored
    ''' users or login files, the sensor board plugged in with the rack the right way round.
    ''' </summary>
    Public Sub FreshScanner()
        Module1.oRackDef = New cRack
        Module1.oStatus = New cStatus
        Module1.oTCPSettings = New TCPCommands
        Environment.SetEnvironmentVariable("XDG_DATA_HOME", Path.Combine(Path.GetTempPath(), "vm-" & Guid.NewGuid().ToString("N")))
        For Each sFile As String In {"Users.xml", "AutoLogin.dat", "AutoLoginUser.dat", "GlobalOption.ini"}
            File.Delete(Module1.sApplicationFolder & "\" & sFile)
        Next
        PlugInSensorBoard(4)
    End Sub

    ''' <summary>Shows the main window and answers its login (and any message) in turn.</summary>
    Public Function StartScanner(ParamArray answers As String()) As frmSmartScan
        Dim f As New frmSmartScan
        AnswerDialogs(Sub() f.Show(), answers)
        Pump(200)
        Return f
    End Function

    ''' <summary>Closes the main window as System > Shutdown does, and every window left open.</summary>
    Public Sub ShutDown(ByVal f As frmSmartScan)
        If Not f.IsDisposed Then MenuItem(f, "Shutdown").PerformClick()
        For Each other As Form In Application.OpenForms.Cast(Of Form).ToArray()
            other.Close()
        Next
        Pump(100)
    End Sub

    ''' <summary>A control or component of the form by its name, also on a tab page that is not shown.</summary>
    Public Function Find(Of T)(ByVal f As Form, ByVal sName As String) As T
        Return CType(f.GetType().GetProperty(sName, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).GetValue(f, Nothing), T)
    End Function

    Public Function Field(ByVal o As Object, ByVal sName As String) As Object
        Return o.GetType().GetField(sName, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).GetValue(o)
    End Function

    Public Sub PumpUntil(ByVal done As Func(Of Boolean), Optional ByVal iMilliseconds As Integer = 10000)
        Dim dEnd As Date = Now.AddMilliseconds(iMilliseconds)
        Do Until done() OrElse Now > dEnd
            Pump(20)
        Loop
    End Sub

End Module
