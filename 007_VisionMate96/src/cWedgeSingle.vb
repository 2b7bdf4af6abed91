' Builds the output line for one decoded tube code and passes it to a cSendMessage instance for
' keyboard-wedge export. SendCode adds optional date and time fields, each followed by a comma,
' then wraps the result in a prefix and suffix. A bracketed number in the prefix or suffix, such
' as "[13]", becomes a single character. The patterns, prefix, suffix and flags are set through
' property-grid properties, and the class acts as its own StringConverter to list the DecodeMode,
' DateFormat and TimeFormat choices.
Option Explicit On

Imports System.Runtime.InteropServices
Imports System.Text
Imports System.ComponentModel

Public Class cWedgeSingle
Inherits StringConverter
#Region "Class Level Variables"

    <DllImport("user32.dll", SetLastError:=True, CharSet:=CharSet.Auto)> _
    Friend Shared Function GetWindowText(ByVal hwnd As Integer, _
    <Out()> ByVal lpString As StringBuilder, ByVal cch As Integer) As Integer
    End Function

    Private Declare Function GetForegroundWindow Lib "user32.dll" () As IntPtr

    ''' <summary>
    ''' A single sender instance is reused for every SendCode call.
    ''' </summary>
    Private cMessage As New cSendMessage
    Private blGotFocus As Boolean = False
    Private sDecodeMode As String = "Standard Decode"
    Private sPrefix As String = String.Empty
    ''' <summary>
    ''' SendCode turns the default "[13]" into Chr(13), a carriage return, after each code.
    ''' </summary>
    Private sSuffix As String = "[13]"
    Private blAddDate As Boolean = False
    Private blAddTime As Boolean = False
    ''' <summary>
    ''' GetDate passes this pattern straight to DateTime.ToString, so any custom format string
    ''' works, not only the dropdown entries.
    ''' </summary>
    Private sDateFormat As String = "ddMMyyyy"
    Private sTimeFormat As String = "HH:mm:ss"
    Private blEnableExport As Boolean = False

#End Region

#Region "Properties"

    <System.ComponentModel.Category("Data Export"), _
     System.ComponentModel.Description("Choice to enable Keyboard Wedge export of single tube data"), _
     System.ComponentModel.DisplayName("Enable Keyboard Wedge Export")> _
    Public Property EnableExport() As Boolean
        Get
            Return blEnableExport
        End Get
        Set(ByVal Value As Boolean)
            blEnableExport = Value
        End Set
    End Property

    <System.ComponentModel.Category("Decode Configuration"), _
     System.ComponentModel.Description("Single tube decoding mode:  'Every Decode' decodes any code at full speed.  'Different Decode' decodes a code once, then waits for a different code before decoding again.  'Standard Decode' decodes a code once, then will only decode a different code for a period of two seconds, then will return to decoding any code"), _
     System.ComponentModel.DisplayName("Decode Mode"), _
     System.ComponentModel.TypeConverter(GetType(cWedgeSingle))> _
    Public Property DecodeMode() As String
        Get
            Return sDecodeMode
        End Get
        Set(ByVal Value As String)
            sDecodeMode = Value
        End Set
    End Property

    <System.ComponentModel.Category("Data Format"), _
     System.ComponentModel.Description("Optional prefix characters to write to the start of each line."), _
     System.ComponentModel.DisplayName("Prefix Character")> _
    Public Property Prefix() As String
        Get
            Return sPrefix
        End Get
        Set(ByVal Value As String)
            sPrefix = Value
        End Set
    End Property

    <System.ComponentModel.Category("Data Format"), _
     System.ComponentModel.Description("Optional suffix characters to write to the end of each line."), _
     System.ComponentModel.DisplayName("Suffix Character")> _
    Public Property Suffix() As String
        Get
            Return sSuffix
        End Get
        Set(ByVal Value As String)
            sSuffix = Value
        End Set
    End Property

    <System.ComponentModel.Category("Data Export"), _
     System.ComponentModel.Description("Choice to export the date to each data record"), _
     System.ComponentModel.DisplayName("Export Date to each line")> _
    Public Property AddDate() As Boolean
        Get
            Return blAddDate
        End Get
        Set(ByVal Value As Boolean)
            blAddDate = Value
        End Set
    End Property

    <System.ComponentModel.Category("Data Export"), _
     System.ComponentModel.Description("Choice to export the time to each data record"), _
     System.ComponentModel.DisplayName("Export Time to each line")> _
    Public Property AddTime() As Boolean
        Get
            Return blAddTime
        End Get
        Set(ByVal Value As Boolean)
            blAddTime = Value
        End Set
    End Property

    <System.ComponentModel.Category("Data Format"), _
     System.ComponentModel.Description("Presentation style for the date information  (y = year; M = month; d = day; MMM = month abbreviation; MMMM = month full name)"), _
     System.ComponentModel.DefaultValue("yyyyMMdd"), _
     System.ComponentModel.DisplayName("Date format"), _
     System.ComponentModel.TypeConverter(GetType(cWedgeSingle))> _
    Public Property DateFormat() As String
        Get
            Return sDateFormat
        End Get
        Set(ByVal Value As String)
            sDateFormat = Value
        End Set
    End Property

    <System.ComponentModel.Category("Data Format"), _
     System.ComponentModel.Description("Presentation style for the time information (h = hour; m = minute; s = second; t = PM/AM)"), _
     System.ComponentModel.DisplayName("Time Format"), _
     System.ComponentModel.TypeConverter(GetType(cWedgeSingle))> _
    Public Property TimeFormat() As String
        Get
            Return sTimeFormat
        End Get
        Set(ByVal Value As String)
            sTimeFormat = Value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Resolves the prefix and suffix, builds date, time and code in that order, wraps them, and
    ''' sends the result in one call.
    ''' </summary>
    Public Sub SendCode(ByVal sCode As String)
        Dim blHasPrefix As Boolean = False
        Dim blHasSuffix As Boolean = False
        Dim sOutputString As String
        Dim sPrefixChar As String = sPrefix
        Dim sSuffixChar As String = sSuffix

        If sPrefixChar.Length > 0 Then
            ' Bracket notation: "[9]" loses its brackets, leaving "9", which becomes Chr(9), a
            ' tab.
            If sPrefixChar.StartsWith("[") Then
                sPrefixChar = sPrefixChar.Replace("[", String.Empty)
                sPrefixChar = sPrefixChar.Replace("]", String.Empty)
                ' If what is left is not a number, as with "[AB]", the original text including its
                ' brackets is used unchanged.
                If IsNumeric(sPrefixChar) Then
                    sPrefixChar = Chr(CInt(sPrefixChar))
                Else : sPrefixChar = sPrefix
                End If
            End If
            ' A prefix without brackets, such as "ID:", is used literally and may be several
            ' characters long.
            blHasPrefix = True
        End If

        If sSuffixChar.Length > 0 Then
            If sSuffixChar.StartsWith("[") Then
                sSuffixChar = sSuffixChar.Replace("[", String.Empty)
                sSuffixChar = sSuffixChar.Replace("]", String.Empty)
                If IsNumeric(sSuffixChar) Then
                    ' The suffix follows the same rule as the prefix, so "[13]" becomes a carriage
                    ' return and "[X]" is sent as typed.
                    sSuffixChar = Chr(CInt(sSuffixChar))
                Else : sSuffixChar = sSuffix
                End If
            End If
            blHasSuffix = True
        End If

        sOutputString = String.Empty

        ' The date goes first, and the time is appended after it, each followed by a comma so the
        ' code becomes the last field.
        If blAddDate Then sOutputString = GetDate() & "," 'Add the date info.
        If blAddTime Then sOutputString = sOutputString & GetTime() & "," 'Add the time info.

        ' With AddTime on, "HH:mm:ss" and code "ABC123" at 14:03:05, the string is now
        ' "14:03:05,ABC123".
        sOutputString = sOutputString & sCode   'Then add the code.

        ' The prefix goes in front of the date and time too, not just the code, and the suffix
        ' closes the whole line.
        If blHasPrefix Then sOutputString = sPrefixChar & sOutputString 'Add the prefix.
        If blHasSuffix Then sOutputString = sOutputString & sSuffixChar 'And add the suffix.

        ' The finished line is sent in one call; the True argument is passed through unchanged.
        cMessage.SendString(sOutputString, True)

    End Sub

    Private Function GetDate() As String
        ' The date is formatted with whatever pattern DateFormat currently holds.
        Return Now.ToString(sDateFormat)
    End Function

    Private Function GetTime() As String
        ' A pattern that contains "tt" adds the culture's AM/PM designator to the output.
        Return Now.ToString(sTimeFormat)
    End Function

    Public Overrides Function GetStandardValuesSupported(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
        ' Returning True enables the dropdown. Typed values are still accepted because
        ' StringConverter does not make the list exclusive.
        Return True
    End Function

    ' Next, we have to provide a list of standard values for our property.
    Public Overrides Function GetStandardValues(ByVal context As System.ComponentModel.ITypeDescriptorContext) As System.ComponentModel.TypeConverter.StandardValuesCollection
        'Return a collection of the standard values to be displayed in the dropdown.
        'In this case, we build our standard values collection based upon the name
        'of the property the ConfigControl is requesting values for. We can determine
        'the requested PropertyDescriptor from the context.
        Select Case context.PropertyDescriptor.Name
            Case "DecodeMode"
                ' These are the only decode mode names offered; this class only stores the chosen
                ' value.
                Return New StandardValuesCollection(New String() {"Standard Decode", "Every Decode", "Different Decode"})
            Case "DateFormat"
                ' Date patterns: "MMM" gives the abbreviated month name and "MMMM" the full name,
                ' both in the current culture.
                Return New StandardValuesCollection(New String() {"yyyyMMdd", "yyMMdd", "ddMMyyyy", _
                "ddMMyy", "yyMMMdd", "ddMMMyy", "yyMMMMdd", _
                "ddMMMMyy", "yyyyMMMMdd", "ddMMMMyyyy"})
            Case "TimeFormat"
                ' Time patterns: "HH" is the 24-hour clock, "hh" with "tt" the 12-hour clock. The
                ' "ss...HH" variants reverse the field order.
                Return New StandardValuesCollection(New String() {"HHmmss", "ssmmHH", "HH:mm:ss", "ss:mm:HH", _
                "hhmmsstt", "ssmmhhtt", "hh:mm:ss tt", "ss:mm:hh tt"})
            Case Else
                ' Placeholder list for any other property that points at this converter.
                Return New StandardValuesCollection(New String() {"NULL", "NULL"})
        End Select
    End Function

End Class
