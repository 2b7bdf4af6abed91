' Holds the settings for a scanner's TCP command interface and packs the scanner's state into
' status bytes. TCPCommands keeps the single-letter command codes, the acknowledge text, the data
' export and format options and the port settings as properties. Their Category, DisplayName and
' Description attributes are what a designer such as a PropertyGrid reads to show them. The class
' also inherits StringConverter, so properties that name it as their TypeConverter get drop-down
' value lists from GetStandardValues. cStatus keeps scanner state flags in one 8-bit BitArray and
' hardware flags in another, and reports each as an integer built from the set bits.
Imports System.ComponentModel
Imports System.Net.Sockets
Imports System.Diagnostics.Trace
Imports System.Text
Imports System.Reflection.MethodBase
Imports VMControl


''' <summary>
''' The fields below are the defaults for a new instance. When a TypeConverter attribute names this
''' class, the type-descriptor machinery creates a separate instance through the parameterless
''' constructor just to supply value lists, so that instance's settings stay at these defaults.
''' </summary>
Public Class TCPCommands
    Inherits StringConverter

    ''' <summary>
    ''' Each command code defaults to one character. Most cmd* setters cut longer input down to its
    ''' first character, so these fields normally hold exactly one letter.
    ''' </summary>
    Private sStartScan As String = "S"
    Private sChangeProduct As String = "P"
    Private sExportData As String = "D"
    Private sGetCurrentProduct As String = "C"
    Private sGetValidProducts As String = "V"
    Private sLastErrorMessage As String = "E"
    Private sLastStatus As String = "L"
    Private sGetRackID As String = "B"
    Private sSetRackID As String = "I"
    Private sGetRackOrientation As String = "O"
    Private sGetRackPresent As String = "R"
    Private sGetSetExpectedTubes As String = "A"
    Private sGetReads As String = "F"
    Private sGetNoReads As String = "G"
    Private sGetNoTubes As String = "H"
    Private sGetStringStatus As String = "J"
    Private sGetDecodeTime As String = "K"
    Private sResetScanner As String = "Q"
    Private sEnableAutoScan As String = "M"
    Private sEnableExpectedTubes As String = "N"
    Private sGetHWStatus As String = "Y"
    Private sSetDecodingMode As String = "U"
    ''' <summary>
    ''' The acknowledge text may be longer than one character; cmdAck stores whatever it is given.
    ''' </summary>
    Private sAck As String = "OK"
    ''' <summary>
    ''' There is no range check in PortNumber, so any Integer assigned there is kept as the port.
    ''' </summary>
    Private iTCPPort As Integer = 8000
    Private blUseLoopback As Boolean = False
    ''' <summary>
    ''' Public, and also reachable through the write-only RackData property, so code that reads the
    ''' rack data reads this field directly.
    ''' </summary>
    Public sRackData As String(,) = Nothing
    Private sIPAddressMode As String = "Automatic IP Address"
    Private sPrefix As String = String.Empty
    Private sSuffix As String = String.Empty
    ''' <summary>
    ''' The default is the whole drop-down entry, label text included, so the stored value is ",
    ''' (Comma)" and not just the comma.
    ''' </summary>
    Private sDelimiter As String = ", (Comma)"
    Private blSendDataLength As Boolean = False
    ''' <summary>
    ''' Public because the RackID property is write-only, so readers must use this field.
    ''' </summary>
    Public sRackID As String = String.Empty
    Private sResultsOrder As String = "Column"
    Private sDateFormat As String = "yyyyMMdd"
    Private sTimeFormat As String = "HH:mm:ss"
    Private blAddDate As Boolean = False
    Private blAddTime As Boolean = False
    Private blSendRackNameLine As Boolean = False

    ''' <summary>
    ''' A parameterless constructor is required so that TypeConverter attributes naming this class
    ''' can create it.
    ''' </summary>
    Public Sub New()
        'Nothing else required in the constructor
    End Sub

    ''' <summary>
    ''' Write-only; the value is read back through the public sRackID field.
    ''' </summary>
    Public WriteOnly Property RackID() As String
        Set(ByVal Value As String)
            sRackID = Value

        End Set
    End Property

    <Category("Data Export"), DisplayName("Export Rack Name to each line"), _
    Description("Option to export the rack name to each line in the data file")> _
    Public Property SendRackNameLine() As Boolean
        Get
            Return blSendRackNameLine
        End Get
        Set(ByVal Value As Boolean)
            blSendRackNameLine = Value
        End Set
    End Property

    ''' <summary>
    ''' The backing field blEchoCommands is declared further down and defaults to True. Field
    ''' initializers all run before the constructor body, whatever their position in the class.
    ''' </summary>
    <DisplayName("Echo received commands"), _
    Description("Option to echo any recieved command at the end of the ok response.  E.g. A command of S will receive an OKS response (if the acknowledge command is set to OK"), _
    Category("Data Format")> _
    Public Property EchoCommands() As Boolean
        Get
            EchoCommands = blEchoCommands
        End Get
        Set(ByVal Value As Boolean)
            blEchoCommands = Value
        End Set
    End Property

    ''' <summary>
    ''' Names this class as its converter, so the drop-down shows the date patterns from
    ''' GetStandardValues. GetStandardValuesExclusive is not overridden, and it defaults to False,
    ''' so a typed pattern outside the list is still accepted.
    ''' </summary>
    <Category("Data Format"), _
    Description("Presentation style for the date information  (y = year; M = month; d = day; MMM = month abbreviation; MMMM = month full name)"), _
    TypeConverter(GetType(TCPCommands)), DisplayName("Date format")> _
    Public Property DateFormat() As String
        Get
            DateFormat = sDateFormat
        End Get
        Set(ByVal Value As String)
            sDateFormat = Value
        End Set
    End Property

    ''' <summary>
    ''' The drop-down here comes from a different converter class, and the setter does not check the
    ''' pattern it stores.
    ''' </summary>
    <Category("Data Format"), _
    TypeConverter(GetType(cTCPServer)), _
    DisplayName("Time Format"), Description("Presentation style for the time information (h = hour; m = minute; s = second; t = PM/AM)")> _
    Public Property TimeFormat() As String
        Get
            TimeFormat = sTimeFormat
        End Get
        Set(ByVal Value As String)
            sTimeFormat = Value
        End Set
    End Property

    <Description("Choice to export the date to each data record"), _
    Category("Data Export"), _
    DisplayName("Export Date to each line")> _
    Public Property AddDate() As Boolean
        Get
            AddDate = blAddDate
        End Get
        Set(ByVal Value As Boolean)
            blAddDate = Value
        End Set
    End Property

    <Category("Data Export"), Description("Choice to export the time to each data record"), DisplayName("Export Time to each line")> _
    Public Property AddTime() As Boolean
        Get
            AddTime = blAddTime
        End Get
        Set(ByVal Value As Boolean)
            blAddTime = Value
        End Set
    End Property

    ''' <summary>
    ''' The address text is stored as entered, with no parsing, and it defaults to empty.
    ''' </summary>
    <Category("Port Configuration"), _
    Description("User Defined IP address."), _
    DisplayName("User Defined IP Address")> _
    Public Property UserIP() As String
        Get
            Return sUserIP
        End Get
        Set(ByVal Value As String)
            sUserIP = Value
        End Set
    End Property

    ''' <summary>
    ''' The drop-down offers "Column" and "Row", which matches the default "Column". Since the list
    ''' is not exclusive, other text can still be stored.
    ''' </summary>
    <DisplayName("Order results by"), TypeConverter(GetType(TCPCommands)), Category("Data Format"), _
    Description("Option to order results by column or by row.")> _
    Public Property ResultsOrder() As String
        Get
            ResultsOrder = sResultsOrder
        End Get
        Set(ByVal Value As String)
            sResultsOrder = Value
        End Set
    End Property

    ''' <summary>
    ''' Stores the array reference that is passed in, so later changes the caller makes to that
    ''' array show up in sRackData.
    ''' </summary>
    Public WriteOnly Property RackData() As String(,)
        Set(ByVal Value As String(,))
            'Receives update of the rack data
            sRackData = Value

        End Set
    End Property

    ''' <summary>
    ''' Unlike the command-code setters, this one keeps the full text, so multi-character replies
    ''' such as the default "OK" survive.
    ''' </summary>
    <DisplayName("Acknowledge Text"), Description("This text is returned by the scanner to acknowledge commands"), Category("Command Set")> _
    Public Property cmdAck() As String
        Get
            Return sAck
        End Get
        Set(ByVal Value As String)
            sAck = Value

        End Set
    End Property

    <Description("Command to set the rack id.  Data after the command is used as the rack id"), _
    Category("Command Set"), DisplayName("Set Rack ID")> _
    Public Property cmdSetRackID() As String
        Get
            Return sSetRackID
        End Get
        Set(ByVal Value As String)
            ' Only the leading character is kept. For example, assigning "IX" stores "I". A
            ' Nothing value raises a NullReferenceException at the Length check before anything is
            ' stored.
            If Value.Length > 1 Then
                Value = Value.Substring(0, 1)
            End If
            sSetRackID = Value

        End Set
    End Property

    ''' <summary>
    ''' Only the command letter lives here. Assigning the full example "PM0812" would keep just "P".
    ''' </summary>
    <Category("Command Set"), _
    Description("Command to change and load the specified product.  Data after the command specifies the product.  Command Structure: P[Manufacturer][Number of rows][Number of Columns] Available Manufacturers are A:Abgene, M:Matrix, N:Nunc. E.g. PM0812 specifies Matrix 96 rack"), _
    DisplayName("Change Product")> _
    Public Property cmdChangeProduct() As String
        Get
            Return sChangeProduct
        End Get
        Set(ByVal Value As String)
            If Value.Length > 1 Then
                Value = Value.Substring(0, 1)
            End If
            sChangeProduct = Value

        End Set
    End Property


    <DisplayName("Get Rack ID"), Description("Command to request the Rack ID to be returned"), Category("Command Set")> _
    Public Property cmdGetRackID() As String
        Get
            Return sGetRackID
        End Get
        Set(ByVal Value As String)
            If Value.Length > 1 Then
                Value = Value.Substring(0, 1)

            End If
            sGetRackID = Value

        End Set
    End Property

    ''' <summary>
    ''' As with the other codes, assigning "U1" would store only "U".
    ''' </summary>
    <Category("Command Set"), _
    Description("Command to switch the decodeing mode between rack decoding / single tube decoding.  Expected Format is [Command][Mode].  Mode: 0 = Rack Decoding, 1 = Single Tube Decoding.  E.g. to set Single tube decoding send 'U1'"), _
    DisplayName("Change Decoder Mode")> _
    Public Property cmdChangeDecoderMode() As String
        Get
            Return sSetDecodingMode
        End Get
        Set(ByVal Value As String)
            If Value.Length > 1 Then
                Value = Value.Substring(0, 1)
            End If
            sSetDecodingMode = Value

        End Set
    End Property


    <Category("Command Set"), _
    Description("Command to request the Rack Orientation to be returned.  The command returns True for correct orientation, and False for opposite orientation."), _
    DisplayName("Get Rack Orientation")> _
    Public Property cmdGetRackOrientation() As String
        Get
            Return sGetRackOrientation
        End Get
        Set(ByVal Value As String)
            If Value.Length > 1 Then
                Value = Value.Substring(0, 1)
            End If
            sGetRackOrientation = Value

        End Set
    End Property


    <Category("Command Set"), _
    Description("Command to request whether a rack is present on the scanner.  The command returns True for rack present, and False for rack not present."), _
    DisplayName("Get Rack Present")> _
    Public Property cmdGetRackPresent() As String
        Get
            Return sGetRackPresent
        End Get
        Set(ByVal Value As String)
            If Value.Length > 1 Then
                Value = Value.Substring(0, 1)
            End If
            sGetRackPresent = Value

        End Set
    End Property


    <DisplayName("Get Data"), Description("Command to request the decoded data to be returned"), Category("Command Set")> _
    Public Property cmdGetData() As String
        Get
            Return sExportData
        End Get
        Set(ByVal Value As String)
            If Value.Length > 1 Then
                Value = Value.Substring(0, 1)
            End If
            sExportData = Value

        End Set
    End Property

    ''' <summary>
    ''' This setter stores the value whole, so among the command codes only the start-scan code can
    ''' end up longer than one character.
    ''' </summary>
    <DisplayName("Start Scan"), Description("Command to start scan"), Category("Command Set")> _
    Public Property cmdStartScan() As String
        Get
            Return sStartScan
        End Get
        Set(ByVal Value As String)
            sStartScan = Value

        End Set
    End Property

    ''' <summary>
    ''' Backed by sLastStatus, whose default letter is "L".
    ''' </summary>
    <DisplayName("Get Scanner Status"), Description("Command to request the scanner status to be returned"), Category("Command Set")> _
    Public Property cmdGetStatus() As String
        Get
            Return sLastStatus
        End Get
        Set(ByVal Value As String)
            If Value.Length > 1 Then
                Value = Value.Substring(0, 1)
            End If
            sLastStatus = Value

        End Set
    End Property

    <DisplayName("Get Hardware Status"), Description("Command to request the hardware status to be returned"), Category("Command Set")> _
    Public Property cmdGetHWStatus() As String
        Get
            Return sGetHWStatus
        End Get
        Set(ByVal Value As String)
            If Value.Length > 1 Then
                Value = Value.Substring(0, 1)
            End If
            sGetHWStatus = Value

        End Set
    End Property

    <Category("Command Set"), _
    Description("Command to request the current product i.d. to be returned"), DisplayName("Get Current Product")> _
    Public Property cmdGetCurrentProduct() As String
        Get
            Return sGetCurrentProduct
        End Get
        Set(ByVal Value As String)
            If Value.Length > 1 Then
                Value = Value.Substring(0, 1)
            End If
            sGetCurrentProduct = Value

        End Set
    End Property


    ''' <summary>
    ''' Stores only the letter used for both the get and the set form of the expected-tubes command.
    ''' </summary>
    <Category("Command Set"), _
    Description("Command to get or set the expected number of tubes. If just the command is sent then the expected number of tubes is returned" & vbNewLine & "If a numeric value follows the command then the expected number of tubes is set to this value"), DisplayName("Get / Set Expected No of Tubes")> _
    Public Property cmdGetSetExpectedTubes() As String
        Get
            Return sGetSetExpectedTubes
        End Get
        Set(ByVal Value As String)
            If Value.Length > 1 Then
                Value = Value.Substring(0, 1)
            End If
            sGetSetExpectedTubes = Value

        End Set
    End Property


    <DisplayName("Get Number of Reads"), Description("Command to get the number of Reads."), Category("Command Set")> _
    Public Property cmdGetReads() As String
        Get
            Return sGetReads
        End Get
        Set(ByVal Value As String)
            If Value.Length > 1 Then
                Value = Value.Substring(0, 1)
            End If
            sGetReads = Value

        End Set
    End Property


    <Category("Command Set"), _
    Description("Command to get the number of No Reads."), DisplayName("Get Number of No Reads")> _
    Public Property cmdGetNoReads() As String
        Get
            Return sGetNoReads
        End Get
        Set(ByVal Value As String)
            If Value.Length > 1 Then
                Value = Value.Substring(0, 1)
            End If
            sGetNoReads = Value

        End Set
    End Property

    <DisplayName("Get Number of No Tubes"), Description("Command to get the number of No Tubes."), Category("Command Set")> _
    Public Property cmdGetNoTubes() As String
        Get
            Return sGetNoTubes
        End Get
        Set(ByVal Value As String)
            If Value.Length > 1 Then
                Value = Value.Substring(0, 1)
            End If
            sGetNoTubes = Value

        End Set
    End Property

    <DisplayName("Get Decode Time"), Description("Command to get the last decode time in msec."), Category("Command Set")> _
    Public Property cmdGetDecodeTime() As String
        Get
            Return sGetDecodeTime
        End Get
        Set(ByVal Value As String)
            If Value.Length > 1 Then
                Value = Value.Substring(0, 1)
            End If
            sGetDecodeTime = Value

        End Set
    End Property

    <DisplayName("Reset Scanner"), Description("Command causes the scanner to stop scanning and reload the camera."), Category("Command Set")> _
    Public Property cmdResetScanner() As String
        Get
            Return sResetScanner
        End Get
        Set(ByVal Value As String)
            If Value.Length > 1 Then
                Value = Value.Substring(0, 1)
            End If
            sResetScanner = Value

        End Set
    End Property


    <Category("Command Set"), _
    DisplayName("Get String Status"), _
    Description("Command to get the status of the scanner in a string format." & vbNewLine & "Return values are 'Ready', 'Scanning', 'DataReady'")> _
    Public Property cmdGetStringStatus() As String
        Get
            Return sGetStringStatus
        End Get
        Set(ByVal Value As String)
            If Value.Length > 1 Then
                Value = Value.Substring(0, 1)
            End If
            sGetStringStatus = Value

        End Set
    End Property

    ''' <summary>
    ''' Assigning "M1" or "M0" here would keep just "M", because the enable digit is not part of the
    ''' stored code.
    ''' </summary>
    <DisplayName("Enable AutoScan"), Description("Command to enable or disable the AutoScan function.  The command must be suffixed with a 1 to enable, or a 0 (zero) to disable.  E.g. M1 to enable, M0 to disable. "), Category("Command Set")> _
    Public Property cmdEnableAutoScan() As String
        Get
            Return sEnableAutoScan
        End Get
        Set(ByVal Value As String)
            If Value.Length > 1 Then
                Value = Value.Substring(0, 1)
            End If
            sEnableAutoScan = Value

        End Set
    End Property


    <Category("Command Set"), _
    DisplayName("Enable Expected Tubes"), _
    Description("Command to enable or disable the Expected Tubes function.  The command must be suffixed with a 1 to enable, or 0 to disable.  e.g. N1 or N0")> _
    Public Property cmdEnableExpectedTubes() As String
        Get
            Return sEnableExpectedTubes
        End Get
        Set(ByVal Value As String)
            If Value.Length > 1 Then
                Value = Value.Substring(0, 1)
            End If
            sEnableExpectedTubes = Value

        End Set
    End Property

    ''' <summary>
    ''' A plain flag with a default of False; nothing in this class reads it.
    ''' </summary>
    <DisplayName("Send Data Length"), Description("Option to send the data length within the data string"), Category("Data Format")> _
    Public Property SendDataLength() As Boolean
        Get
            Return blSendDataLength

        End Get
        Set(ByVal Value As Boolean)
            blSendDataLength = Value
        End Set
    End Property

    ''' <summary>
    ''' Offers the five delimiter entries from GetStandardValues, and the whole entry text is what
    ''' gets stored, e.g. "; (Semi-Colon)".
    ''' </summary>
    <Description("Delimiter character to seperate the data fields"), DisplayName("Delimiter Character"), TypeConverter(GetType(TCPCommands)), Category("Data Format")> _
    Public Property Delimiter() As String
        Get
            Return sDelimiter
        End Get
        Set(ByVal Value As String)
            sDelimiter = Value

        End Set
    End Property

    ''' <summary>
    ''' The backing field blSendLocations is declared further down and defaults to False.
    ''' </summary>
    <DisplayName("Export Tube Rack Location to each line"), Description("Option to export the rack locations for each code"), Category("Data Export")> _
    Public Property SendLocations() As Boolean
        Get
            Return blSendLocations
        End Get
        Set(ByVal Value As Boolean)
            blSendLocations = Value
        End Set
    End Property

    ''' <summary>
    ''' The default "Automatic IP Address" is the second of the three drop-down entries. The setter
    ''' stores any string, not only the listed ones.
    ''' </summary>
    <TypeConverter(GetType(TCPCommands)), DisplayName("IP Address mode"), Category("Port Configuration"), _
    Description("Option to automatically determine the network IP Address or to use the local loopback IP Address (127.0.0.1)")> _
    Public Property IPAddressMode() As String
        Get
            Return sIPAddressMode
        End Get
        Set(ByVal Value As String)
            sIPAddressMode = Value
        End Set
    End Property

    ''' <summary>
    ''' The default is 8000, and values are stored without any check on the valid TCP port range.
    ''' </summary>
    <Category("Port Configuration"), DisplayName("Port Number"), Description("The TCP/IP port number to listen on")> _
    Public Property PortNumber() As Integer
        Get
            Return iTCPPort
        End Get
        Set(ByVal Value As Integer)
            iTCPPort = Value
        End Set
    End Property

    ''' <summary>
    ''' The backing field blLineEnd, declared further down, defaults to True, so the trailing
    ''' delimiter is on unless it is switched off.
    ''' </summary>
    <DisplayName("Use Delimiter Character at line end"), Description("Option to include the delimiter character at the end of each data line"), Category("Data Format")> _
    Public Property LineEnd() As Boolean
        Get
            Return blLineEnd
        End Get
        Set(ByVal Value As Boolean)
            blLineEnd = Value

        End Set
    End Property

    <Category("Data Format"), _
    Description("Optional prefix characters to write to the start of each line.  Use square brackets to specify a control character, e.g. For Carriage Return, enter [13].  If using a control character, no other text must be used or the prefix will be displayed as the whole string"), DisplayName("Prefix Character")> _
    Public Property Prefix() As String
        Get
            Return sPrefix

        End Get
        Set(ByVal Value As String)
            ' Keeps the raw text as entered so the getter shows exactly what was typed.
            sPrefix = Value
            ' _TempPrefix is recomputed from the raw text on every set, so TempPrefix only
            ' reflects Prefix values that were assigned through this setter.
            _TempPrefix = GetPrefix(Value)

        End Set
    End Property

    ''' <summary>
    ''' Starts empty, which agrees with the empty default of sPrefix, because the setter has not yet
    ''' run.
    ''' </summary>
    Private _TempPrefix As String = String.Empty

    ''' <summary>
    ''' Read-only; it changes only when Prefix is assigned.
    ''' </summary>
    Public ReadOnly Property TempPrefix() As String
        Get
            Return _TempPrefix
        End Get
    End Property


    ''' <summary>
    ''' Starts empty, in step with the empty default of sSuffix, until Suffix is first assigned.
    ''' </summary>
    Private _TempSuffix As String = String.Empty

    ''' <summary>
    ''' Read-only; it changes only when Suffix is assigned.
    ''' </summary>
    Public ReadOnly Property TempSuffix() As String
        Get
            Return _TempSuffix
        End Get
    End Property

    <Description("Optional suffix characters to write to the end of each line.  Use square brackets to specify a control character, e.g. For Carriage Return, enter [13].  If using a control character, no other text must be used or the suffix will be displayed as the whole string"), _
    Category("Data Format"), DisplayName("Suffix Character")> _
    Public Property Suffix() As String
        Get
            Return sSuffix

        End Get
        Set(ByVal Value As String)
            sSuffix = Value
            ' The suffix text goes through the same GetPrefix helper as the prefix, so both are
            ' handled the same way.
            _TempSuffix = GetPrefix(Value)

        End Set
    End Property


    ''' <summary>
    ''' Returns True whatever the property, so every property using this converter shows a
    ''' drop-down, and names with no list get the "NULL" entries.
    ''' </summary>
    Public Overrides Function GetStandardValuesSupported(ByVal context As _
       System.ComponentModel.ITypeDescriptorContext) As Boolean
        'Dropdown box for the property values
        Return True

    End Function

    Private Server As TcpListener
    Private Stream As NetworkStream
    Private sData As String = String.Empty
    Private blSendLocations As Boolean = False
    Private blLineEnd As Boolean = True
    Private m_Status As Byte() = {0, 0, 0, 0, 0, 0, 0, 0}
    Private sUserIP As String = String.Empty
    ''' <summary>
    ''' These fields sit below the properties that use them. Field initializers all run before the
    ''' constructor body, so their order has no effect.
    ''' </summary>
    Private blEchoCommands As Boolean = True

    ''' <summary>
    ''' Chooses the list by the property's name in context.PropertyDescriptor, so renaming a
    ''' property drops it into the fallback list. A Nothing context raises a NullReferenceException.
    ''' </summary>
    Public Overrides Function GetStandardValues(ByVal context As _
       System.ComponentModel.ITypeDescriptorContext) As _
       System.ComponentModel.TypeConverter.StandardValuesCollection


        If context.PropertyDescriptor.Name = "IPAddressMode" Then
            ' The order of the entries is the order shown in the drop-down, and the default
            ' sIPAddressMode matches the second entry exactly.
            Dim strDropDown As String() = {"Loopback Address", "Automatic IP Address", "User Defined Address"}
            Return New System.ComponentModel.TypeConverter.StandardValuesCollection(strDropDown)
        ElseIf context.PropertyDescriptor.Name = "DateFormat" Then
            ' These are .NET custom date patterns. "MMM" and "MMMM" give the culture's abbreviated
            ' and full month names, so those entries vary in length, while all-digit ones such as
            ' "yyMMdd" always give six characters.
            Dim strDropDown As String() = {"yyyyMMdd", "yyMMdd", "ddMMyyyy", "ddMMyy", "yyMMMdd", "ddMMMyy", "yyMMMMdd", "ddMMMMyy", "yyyyMMMMdd", "ddMMMMyyyy"}
            Return New System.ComponentModel.TypeConverter.StandardValuesCollection(strDropDown)
        ElseIf context.PropertyDescriptor.Name = "TimeFormat" Then
            ' At 14:05:09, "HHmmss" gives "140509", "ssmmHH" gives "090514", and "hh:mm:ss tt"
            ' gives "02:05:09 PM" under a culture whose PM designator is "PM".
            Dim strDropDown As String() = {"HHmmss", "ssmmHH", "HH:mm:ss", "ss:mm:HH", "hhmmsstt", "ssmmhhtt", "hh:mm:ss tt", "ss:mm:hh tt"}
            Return New System.ComponentModel.TypeConverter.StandardValuesCollection(strDropDown)
        ElseIf context.PropertyDescriptor.Name = "Delimiter" Then
            ' Each entry starts with the delimiter character itself, and the last one starts with
            ' a space.
            Dim strDropDown As String() = {", (Comma)", "; (Semi-Colon)", "_ (Underscore)", "- (Dash)", "  (Space)"}
            Return New System.ComponentModel.TypeConverter.StandardValuesCollection(strDropDown)
        ElseIf context.PropertyDescriptor.Name = "ResultsOrder" Then
            ' Exactly the two orderings; the default "Column" is the first.
            Dim strDropDown As String() = {"Column", "Row"}
            Return New System.ComponentModel.TypeConverter.StandardValuesCollection(strDropDown)
        Else
            ' The four properties in this file that name this converter are all handled above, so
            ' this list is reached only when another property name arrives.
            Dim strDropDown As String() = {"NULL", "NULL"}
            Return New System.ComponentModel.TypeConverter.StandardValuesCollection(strDropDown)
        End If

    End Function

End Class


''' <summary>
''' Keeps scanner state as individual bits so the whole state can be sent as one integer, with a
''' separate string status and a separately supplied hardware bit set.
''' </summary>
Public Class cStatus
    Public Sub New()
        ' bStatus already exists here because field initializers run before the constructor body,
        ' and a new 8-bit BitArray already starts all False.
        bStatus.SetAll(False) 'Initialise all status bits to false
    End Sub

    ''' <summary>
    ''' Eight hardware bits, all False until SetHWStatus replaces the whole array.
    ''' </summary>
    Private bHWStatus As New System.Collections.BitArray(8, False)
    ''' <summary>
    ''' Bit layout: 0 initialised, 1 scanning, 2 complete, 3 data ready, 4 data sent, 5 96 rack, 7
    ''' error. No property here touches bit 6, so it stays False.
    ''' </summary>
    Private bStatus As New System.Collections.BitArray(8)
    Private sStringStatus As String = "Ready"

    Public Property isInitialised() As Boolean
        Get
            Return bStatus.Get(0)
        End Get
        Set(ByVal value As Boolean)
            bStatus.Set(0, value)
        End Set
    End Property

    Public Property isScanning() As Boolean
        Get
            Return bStatus.Get(1)
        End Get
        Set(ByVal value As Boolean)
            bStatus.Set(1, value)
        End Set
    End Property

    Public Property isComplete() As Boolean
        Get
            Return bStatus.Get(2)
        End Get
        Set(ByVal value As Boolean)
            bStatus.Set(2, value)
        End Set
    End Property

    Public Property DataReady() As Boolean
        Get
            Return bStatus.Get(3)
        End Get
        Set(ByVal value As Boolean)
            'When set data ready must be sent
            bStatus.Set(3, value)
            ' Setting DataReady, even to False, clears DataSent. For example, the state with bits
            ' 3 and 4 set (8 + 16 = 24) becomes 8 after DataReady = True.
            bStatus.Set(4, False)
        End Set
    End Property

    Public Property DataSent() As Boolean
        Get
            Return bStatus.Get(4)
        End Get
        Set(ByVal value As Boolean)
            bStatus.Set(4, value)
        End Set
    End Property

    Public Property is96Rack() As Boolean
        Get
            Return bStatus.Get(5)
        End Get
        Set(ByVal value As Boolean)
            bStatus.Set(5, value)
        End Set
    End Property

    Public Property isError() As Boolean
        Get
            Return bStatus.Get(7)
        End Get
        Set(ByVal value As Boolean)
            ' Bit 7 adds 128 to GetStatus, so an error can be detected by checking whether the
            ' value is 128 or above.
            bStatus.Set(7, value)
        End Set
    End Property

    Public ReadOnly Property GetStatus() As Integer
        Get
            Return GetStatusInt()
        End Get
    End Property

    ''' <summary>
    ''' Builds the integer by adding 2^x for each set bit. For example, isInitialised plus DataReady
    ''' gives 1 + 8 = 9. With bit 6 never set, the largest value the properties above can produce is
    ''' 63 + 128 = 191.
    ''' </summary>
    Private Function GetStatusInt() As Integer
        Try
            Dim i As Integer = 0
            For x As Integer = 7 To 0 Step -1
                ' 2 ^ x is a Double in VB, so CInt converts each partial sum back to Integer; the
                ' powers are exact, so no rounding happens.
                If bStatus.Get(x) Then i = CInt(i + (2 ^ x))
            Next
            Return i
        Catch ex As Exception
            TraceError(GetCurrentMethod().Name & Now.ToString & " Error is: " & ex.ToString)
        End Try
    End Function

    Public Property StringStatus() As String
        Get
            Return sStringStatus
        End Get
        Set(ByVal value As String)
            ' Stored independently of the status bits; setting isScanning does not change this
            ' text, and it starts as "Ready".
            sStringStatus = value
        End Set
    End Property

    Public ReadOnly Property GetHWStatus() As Integer
        Get
            Return GetHWStatusInt()
        End Get
    End Property
    Private Function GetHWStatusInt() As Integer
        Try
            Dim i As Integer = 0
            For x As Integer = 7 To 0 Step -1
                ' Same sum as GetStatusInt. A replacement array shorter than 8 bits makes Get
                ' throw ArgumentOutOfRangeException, which is caught and gives 0, while bits past
                ' index 7 in a longer array are ignored.
                If bHWStatus.Get(x) Then i = CInt(i + (2 ^ x))
            Next
            Return i
        Catch ex As Exception
            TraceError(GetCurrentMethod().Name & Now.ToString & " Error is: " & ex.ToString)
        End Try
    End Function

    Public WriteOnly Property SetHWStatus() As System.Collections.BitArray
        Set(ByVal value As System.Collections.BitArray)
            ' Keeps the caller's BitArray reference, so later changes to it by the caller show up
            ' in GetHWStatus. A Nothing value makes the next read fail inside the Try and return
            ' 0.
            bHWStatus = value
        End Set
    End Property
End Class
