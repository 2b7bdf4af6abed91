''' <summary>
''' Holds two pieces of application state: a fixed XML filter-graph description, kept as one string
''' constant, and the main application settings. The settings class keeps its values in public
''' fields that XmlSerializer writes to, and reads from, MainSettings.config in the configuration
''' folder. LoadAppSettings reads into a new instance and then copies every field onto the current
''' object, so callers keep their reference. Each method returns True only when it completes, and
''' reports errors in a message box.
''' </summary>
Public Class cBrimerelSerial
    ''' <summary>
    ''' The parts are joined with tab characters but no line breaks, so the whole document is a
    ''' single line of text. The hex PARAM and FORMATDATA values are opaque and must be kept exactly
    ''' as they are.
    ''' </summary>
    Public Const sBrimerelSerial As String = "<?xml version=""1.0"" encoding=""iso-8859-1""?><GRAPH version=""1"">" + _
        vbTab & "<FILTER_LIST>" + _
        vbTab & vbTab & "<FILTER id=""0001"" label=""Scanner"">" + _
        vbTab & vbTab & vbTab & "<CLASSID clsid=""{5B3BEEC9-F6E0-49BC-A9C3-0BBB74C04B17}""/>" + _
        vbTab & vbTab & vbTab & "<PARAM data=""300030003000300030003000300030003000300030002000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000003701000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000001005100010037010000554B31323735630000400000000000000000000000080000000600000000000000000000D9B30FA10000284017002002A00F0000A00F0000A00F00000000000002000000772102000100000000000000000000000000000000000000000000000000000000000000E8030000""/>" + _
        vbTab & vbTab & "</FILTER>" + _
        vbTab & vbTab & "<FILTER id=""0002"" label=""Video Renderer"">" + _
        vbTab & vbTab & vbTab & "<CLASSID clsid=""{B87BEB7B-8D29-423F-AE4D-6582C10175AC}""/>" + _
        vbTab & vbTab & vbTab & "<PARAM data=""3000300030003000300030003000300030003000300020008801000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000""/>" + _
        vbTab & vbTab & "</FILTER>" + _
        vbTab & "</FILTER_LIST>" + _
        vbTab & "<CONNECTION_LIST>" + _
        vbTab & vbTab & "<CONNECTION>" + _
        vbTab & vbTab & vbTab & "<PIN1 filter=""0001"" pin=""Capture""/>" + _
        vbTab & vbTab & vbTab & "<PIN1_ID id=""0""/>" + _
        vbTab & vbTab & vbTab & "<PIN2 filter=""0002"" pin=""VMR Input0""/>" + _
        vbTab & vbTab & vbTab & "<PIN2_ID id=""VMR Input0""/>" + _
        vbTab & vbTab & vbTab & "<SAMPLESIZE size=""12582912""/>" + _
        vbTab & vbTab & vbTab & "<MAJORTYPE guid=""{73646976-0000-0010-8000-00AA00389B71}""/>" + _
        vbTab & vbTab & vbTab & "<SUBTYPE guid=""{E436EB7E-524F-11CE-9F53-0020AF0BA770}""/>" + _
        vbTab & vbTab & vbTab & "<FIXEDSAMPLESIZE flag=""1""/>" + _
        vbTab & vbTab & vbTab & "<TEMPORALCOMPRESSION flag=""0""/>" + _
        vbTab & vbTab & vbTab & "<FORMATTYPE guid=""{05589F80-C356-11CE-BF01-00AA0055595A}""/>" + _
        vbTab & vbTab & vbTab & "<FORMATDATA data=""0000000000000000000000000000000000000000000000000000000000000000000000000000000035B70C000000000028000000000800000006000001002000000000000000C00000000000000000000000000000000000""/>" + _
        vbTab & vbTab & "</CONNECTION>" + _
        vbTab & "</CONNECTION_LIST>" + _
        vbTab & "<CLOCK flag=""0"" id=""""/>" + _
        vbTab & "<METADATA>" + _
        vbTab & vbTab & "<PROJECTINFO format=""2"" text=""{\rtf1\ansi\ansicpg1252\deff0\deflang1033{\fonttbl{\f0\fswiss\fprq2\fcharset0 Times New Roman;}}\viewkind4\uc1\pard\f0\fs24        \fs20\par}""/>" + _
        vbTab & vbTab & "<FILTERMETADATA>" + _
        vbTab & vbTab & vbTab & "<DATA filter=""Video Renderer"" type=""0"" data=""left=0;right=0;top=0;bottom=0;aspect=0;videosize=0;mode=0;monitor=0""/>" + _
        vbTab & vbTab & "</FILTERMETADATA>" + _
        vbTab & "</METADATA></GRAPH>"
End Class

''' <summary>
''' Every public field is written and read by XmlSerializer under its own name. A new setting needs
''' a field here and a matching copy line in LoadAppSettings, or it will be saved but never
''' restored.
''' </summary>
Public Class cMainSettings
    Public blShowTCPIP As Boolean = False
    Public iRackSize As Integer = 2
    Public blEnableAutoScan As Boolean = True
    Public blEnableAutoOrientation As Boolean = True
    Public sNoReadText As String = "No Read"
    Public sNoTubeText As String = "No Tube"
    Public blShowWrongOrientation As Boolean = False
    Public blExportFullRack As Boolean = False
    Public blExportCorrectOrientation As Boolean = False
    Public iExpectedTubes As Integer = 96
    Public blEnableExpectedTubes As Boolean = False
    Public blStartMinimized As Boolean = False
    Public blBeepOnReadComplete As Boolean = True
    Public blEnableQCChecks As Boolean = False
    Public blEnable1DScanner As Boolean = False
    Public blEnableTCPIP As Boolean = False
    Public iRackIDMethod As Integer = 0
    Public sRackIDFixed As String = "Brimerel Rack"
    Public blExportText As Boolean = False
    Public blExportVM As Boolean = False
    Public blExportXL As Boolean = False
    Public blExportVP As Boolean = False
    Public blExportCOM As Boolean = False
    Public blExportODBC As Boolean = False
    Public blExportXML As Boolean = False
    Public sRackSize As String = "96 Tubes"
    ''' <summary>
    ''' The defaults of 8 rows and 12 columns match iExpectedTubes = 96 and sRackSize "96 Tubes";
    ''' changing one default alone leaves the set of defaults inconsistent.
    ''' </summary>
    Public iRackRows As Integer = 8
    Public iRackCols As Integer = 12
    Public iRackType As Integer = 1
    Public iNumOfFrames As Integer = 10
    Public blAutoLoginAdmin As Boolean = False
    Public blAutoLoginUser As Boolean = False
    Public blA1TopLeft As Boolean = True
    Public blEnableRemotingServer As Boolean = False
    Public sCurrentArchive As String = String.Empty
    Public blAutoArchive As Boolean = False

    ' Main App Settings
    Public Function SaveAppSettings() As Boolean
        Dim writer As System.IO.StreamWriter = Nothing
        Dim oSerializer As System.Xml.Serialization.XmlSerializer = Nothing
        Try
            oSerializer = New System.Xml.Serialization.XmlSerializer(GetType(cMainSettings))
            ' Check Settings Directory is OK
            Dim onFolder As New IO.DirectoryInfo(sConfigFolder)
            If onFolder.Exists = False Then
                CreateFolder(sConfigFolder)
            End If
            ' Save Settings
            writer = New IO.StreamWriter(sConfigFolder & "\MainSettings.config", False)
            oSerializer.Serialize(writer, Me)
            SaveAppSettings = True

        Catch ex As Exception
            MessageBox.Show(ex.Message)
            If Not (writer Is Nothing) Then
                writer.Close()
            End If

        Finally
            If Not (writer Is Nothing) Then
                writer.Close()
            End If
            writer = Nothing
            oSerializer = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Returns False when the file is missing, leaving all field initializer values in place, and
    ''' also when reading fails.
    ''' </summary>
    Public Function LoadAppSettings() As Boolean
        Dim reader As System.IO.FileStream = Nothing
        Dim serializer As System.Xml.Serialization.XmlSerializer = Nothing
        LoadAppSettings = False
        Try
            serializer = New System.Xml.Serialization.XmlSerializer(GetType(cMainSettings))
            Dim inFile As New System.IO.FileInfo(sConfigFolder & "\MainSettings.config")
            If inFile.Exists Then
                reader = inFile.OpenRead()
                ' XmlSerializer builds the new object with its constructor, so any element absent
                ' from an older file keeps that field's initializer value. The copy below then
                ' applies that default to the current object.
                Dim xmlSettings As cMainSettings = CType(serializer.Deserialize(reader), cMainSettings)
                ' Values are copied field by field instead of replacing the object, because
                ' callers hold a reference to this instance.
                With xmlSettings
                    blShowTCPIP = .blShowTCPIP
                    iRackSize = .iRackSize
                    blStartMinimized = .blStartMinimized
                    blEnableAutoScan = .blEnableAutoScan
                    blEnableAutoOrientation = .blEnableAutoOrientation
                    sNoReadText = .sNoReadText
                    sNoTubeText = .sNoTubeText
                    blShowWrongOrientation = .blShowWrongOrientation
                    blExportFullRack = .blExportFullRack
                    blExportCorrectOrientation = .blExportCorrectOrientation
                    blBeepOnReadComplete = .blBeepOnReadComplete
                    blEnableQCChecks = .blEnableQCChecks
                    blEnable1DScanner = .blEnable1DScanner
                    blEnableTCPIP = .blEnableTCPIP
                    iRackIDMethod = .iRackIDMethod
                    sRackIDFixed = .sRackIDFixed
                    blExportText = .blExportText
                    blExportVM = .blExportVM
                    blExportXL = .blExportXL
                    blExportVP = .blExportVP
                    blExportCOM = .blExportCOM
                    blExportODBC = .blExportODBC
                    blExportXML = .blExportXML
                    sRackSize = .sRackSize
                    iRackRows = .iRackRows
                    iRackCols = .iRackCols
                    iRackType = .iRackType
                    iExpectedTubes = .iExpectedTubes
                    blEnableExpectedTubes = .blEnableExpectedTubes
                    blAutoLoginAdmin = .blAutoLoginAdmin
                    blAutoLoginUser = .blAutoLoginUser
                    blA1TopLeft = .blA1TopLeft
                    blEnableRemotingServer = .blEnableRemotingServer
                    iNumOfFrames = .iNumOfFrames
                    sCurrentArchive = .sCurrentArchive
                    blAutoArchive = .blAutoArchive
                End With

                LoadAppSettings = True
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message)

        Finally
            If (Not (reader Is Nothing)) Then
                reader.Close()
            End If

            reader = Nothing
            serializer = Nothing
        End Try
    End Function
End Class
