Imports System.IO

''' <summary>
''' The objects and folders the whole program shares. The program's data folder holds the config,
''' images, trace and logs folders; settings files live per user unless the global-settings option
''' is on.
''' </summary>
Public Module Module1

    Public fMain As frmSmartScan
    Public oRackDef As New cRack
    Public oStatus As New cStatus
    Public oTCPSettings As New TCPCommands
    Public tSwitch As TraceSwitch
    Public blUseGlobalSettings As Boolean = False

    ''' <summary>The program's data folder, shared by every user of the machine.</summary>
    Public ReadOnly Property sApplicationFolder() As String
        Get
            Return Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\Brimerel\VisionMate 96"
        End Get
    End Property

    Public ReadOnly Property sTraceFolder() As String
        Get
            Return sApplicationFolder & "\Trace"
        End Get
    End Property

    Public ReadOnly Property sLogsFolder() As String
        Get
            Return sApplicationFolder & "\Logs"
        End Get
    End Property

    Public ReadOnly Property sImagesFolder() As String
        Get
            Return sApplicationFolder & "\Images"
        End Get
    End Property

    ''' <summary>
    ''' Where the settings files are kept: the program's data folder for everybody when
    ''' blGlobal or the global-settings option is on, otherwise the user's own data folder.
    ''' </summary>
    Public Function LocalAppDataPath(Optional ByVal blGlobal As Boolean = False) As String
        If blGlobal Or blUseGlobalSettings Then Return sApplicationFolder & "\Settings"
        Return Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\Brimerel\VisionMate 96"
    End Function

    Public Function sConfigFolder(Optional ByVal blGlobal As Boolean = False) As String
        Return LocalAppDataPath(blGlobal) & "\Config"
    End Function

    Public Sub CreateFolder(ByVal sFolder As String)
        Directory.CreateDirectory(sFolder)
    End Sub

    ''' <summary>A prefix or suffix setting: "[n]" stands for the character with code n, e.g. "[13]" for a carriage return.</summary>
    Public Function GetPrefix(ByVal sValue As String) As String
        If sValue Is Nothing Then Return String.Empty
        Dim sCode As String = sValue.Replace("[", String.Empty).Replace("]", String.Empty)
        If sValue.StartsWith("[") AndAlso IsNumeric(sCode) Then Return Chr(CInt(sCode))
        Return sValue
    End Function

End Module
