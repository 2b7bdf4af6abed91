' Writes one scanned rack to a delimited text file and also acts as the property-grid converter
' that supplies drop-down choices for its own settings. Callers set RackID, RackData and, if
' needed, UserName, then call SendRack. SendRack builds the file name from the naming method,
' prefix, date/time formats and extension, and deletes any existing file at that path. It writes
' an optional "Rack: " header and then one line per cell whose value is not "Empty", walking the
' grid row by row or column by column. Each line carries optional date, time, location, rack and
' user fields ahead of the cell value.
Imports System
Imports System.IO
Imports System.Data.Odbc
Imports System.Data.OleDb
Imports System.Threading
Imports System.Drawing.Printing
Imports System.Runtime.InteropServices
Imports System.Reflection
Imports System.Timers
Imports System.ComponentModel


''' <summary>
''' The class is both the settings object shown in a property grid and, through the TypeConverter
''' attributes that name cCSV, the StringConverter that lists the allowed values for several of
''' those same properties.
''' </summary>
Public Class cCSV
    Inherits StringConverter

    Private sRackNameMethod As String = "Use Rack Name"
    Private sDirectory As String = "C:\VisionMate Results"
    Private sFilename As String = "Brimerel Rack"
    Private sExtension As String = ".csv"
    ''' <summary>
    ''' Indexed (X, Y): the first dimension gives a location's number (X + 1) and the second its
    ''' letter (A + Y). It stays Nothing until RackData is set, and SendRack fails at GetUpperBound
    ''' if it is never set.
    ''' </summary>
    Private sRackData(,) As String = Nothing
    Private blSendLocations As Boolean = True
    Private sDateFormat As String = "ddMMyyyy"
    Private sTimeFormat As String = "HH:mm:ss"
    Private blAddDate As Boolean = False
    Private blAddTime As Boolean = False
    ''' <summary>
    ''' Holds the display text picked from the drop-down, such as ", (Comma)"; SendRack uses only
    ''' its first character as the separator.
    ''' </summary>
    Private sDelimiter As String = ", (Comma)"
    ''' <summary>
    ''' SendRack uses row order only for the exact value "Row"; any other text, including the
    ''' default "Column", gives column order.
    ''' </summary>
    Private sOrderByColumn As String = "Column"
    Private blLineEnd As Boolean = False
    Private blSendRackName As Boolean = True
    Private blSendRackNameLine As Boolean = False
    Private sFileNamePrefix As String = String.Empty
    Private sRackID As String = String.Empty
    Private blAddUser As Boolean = False
    Private sUserName As String = String.Empty
    Private sDataPrefix As String = String.Empty
    ''' <summary>
    ''' Cached result of GetPrefix for the current DataPrefix; it is rebuilt on every DataPrefix
    ''' assignment, and it is what SendRack writes before each field.
    ''' </summary>
    Private _TempPrefix As String = String.Empty

    ''' <summary>
    ''' Exposes the converted prefix so callers see exactly what SendRack will write, not the raw
    ''' text the user typed.
    ''' </summary>
    Public ReadOnly Property TempPrefix() As String
        Get
            Return _TempPrefix
        End Get
    End Property


    <Category("Data Format"), Description("Optional prefix characters to write to the start of each data field.  Use square brackets to enclose control characters e.g. [9] for Tab"), DisplayName("Data Prefix Character")> _
    Public Property DataPrefix() As String
        Get
            Return sDataPrefix
        End Get
        Set(ByVal Value As String)
            sDataPrefix = Value
            ' The converted form is cached here so that SendRack does not run the conversion again
            ' for every field of every line.
            _TempPrefix = GetPrefix(Value)
        End Set
    End Property

    ''' <summary>
    ''' Each choice offered by GetStandardValues must match one Case label in SendRack exactly. Any
    ''' other text makes the file name "No FileName".
    ''' </summary>
    <TypeConverter(GetType(cCSV)), _
    Category("File Format"), _
    Description("Options to name the file.  Can be a fixed file name; can be named using the date and time, or can be the same as the rack id"), _
    DisplayName("File Naming Method")> _
   Public Property FileNameMethod() As String

        Get

            Return sRackNameMethod

        End Get

        Set(ByVal Value As String)

            sRackNameMethod = Value

        End Set

    End Property

    <Category("File Format"), TypeConverter(GetType(cCSV)), DisplayName("Filename Extension"), Description("Filename extension")> _
    Public Property Extension() As String

        Get
            Return sExtension

        End Get

        Set(ByVal Value As String)

            sExtension = Value

        End Set

    End Property

    ''' <summary>
    ''' Missing folders are created by SendRack at write time, so the setter accepts any path
    ''' without checking it.
    ''' </summary>
    <Category("File Format"), Editor(GetType(System.Windows.Forms.Design.FolderNameEditor), GetType(System.Drawing.Design.UITypeEditor)), Description("Directory in which to store the data file")> _
    Public Property Directory() As String

        Get
            Return sDirectory

        End Get

        Set(ByVal Value As String)

            sDirectory = Value

        End Set

    End Property

    <Description("Option to order results by column or by row."), Category("Data Format"), TypeConverter(GetType(cCSV)), DisplayName("Order results by"), DefaultValue("Column")> _
    Public Property ResultsOrder() As String

        Get

            Return sOrderByColumn

        End Get

        Set(ByVal Value As String)

            sOrderByColumn = Value

        End Set

    End Property

    <Description("The text with which to prefix the filename."), DisplayName("Filename Prefix"), Category("File Format")> _
Public Property FileNamePrefix() As String

        Get

            Return sFileNamePrefix

        End Get

        Set(ByVal Value As String)

            sFileNamePrefix = Value

        End Set

    End Property

    ''' <summary>
    ''' Write-only input for each export. It is used for the file name under the rack-name methods,
    ''' for the header line and for the per-line rack field.
    ''' </summary>
    Public WriteOnly Property RackID() As String

        Set(ByVal Value As String)

            sRackID = Value

        End Set

    End Property

    <Description("The fixed file name to use if the file is named using the 'Fixed File Name' option."), Category("File Format"), DisplayName("Fixed File Name")> _
    Public Property Filename() As String

        Get

            Return sFilename

        End Get

        Set(ByVal Value As String)

            sFilename = Value

        End Set

    End Property

    ''' <summary>
    ''' Receives the grid of decoded cell values that SendRack exports. Cells holding the literal
    ''' text "Empty" are left out of the file.
    ''' </summary>
    Public WriteOnly Property RackData() As String(,)

        Set(ByVal Value As String(,))

            sRackData = Value

        End Set

    End Property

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
    ''' Used for both the file name and the per-line date field, as a .NET custom format string; the
    ''' MMM and MMMM names follow the current culture.
    ''' </summary>
    <TypeConverter(GetType(cCSV)), DisplayName("Date format"), Category("Data Format"), Description("Presentation style for the date information  (y = year; M = month; d = day; MMM = month abbreviation; MMMM = month full name)")> _
    Public Property DateFormat() As String

        Get
            Return sDateFormat

        End Get

        Set(ByVal Value As String)

            sDateFormat = Value

        End Set

    End Property

    ''' <summary>
    ''' Colons produced by this format, as in the default HH:mm:ss, are stripped from file names but
    ''' kept in the per-line time field.
    ''' </summary>
    <TypeConverter(GetType(cCSV)), Category("Data Format"), Description("Presentation style for the time information (h = hour; m = minute; s = second; t = PM/AM)"), DisplayName("Time Format")> _
    Public Property TimeFormat() As String

        Get
            Return sTimeFormat

        End Get

        Set(ByVal Value As String)

            sTimeFormat = Value

        End Set

    End Property

    <Description("Option to export the current user name to each data record"), DisplayName("Export User Name to each line"), Category("Data Export")> _
Public Property AddUser() As Boolean

        Get

            Return blAddUser

        End Get

        Set(ByVal Value As Boolean)

            blAddUser = Value

        End Set

    End Property

    Public WriteOnly Property UserName() As String

        Set(ByVal Value As String)

            sUserName = Value

        End Set

    End Property

    <Category("Data Export"), Description("Option to export the date to each data record"), DisplayName("Export Date to each line")> _
    Public Property AddDate() As Boolean

        Get
            Return blAddDate
        End Get

        Set(ByVal Value As Boolean)

            blAddDate = Value

        End Set

    End Property

    <DisplayName("Export Time to each line"), Description("Option to export the time to each data record"), Category("Data Export")> _
    Public Property AddTime() As Boolean

        Get
            Return blAddTime
        End Get

        Set(ByVal Value As Boolean)

            blAddTime = Value

        End Set

    End Property

    <TypeConverter(GetType(cCSV)), Description("Delimiter character to seperate the data fields"), Category("Data Format"), DisplayName("Delimiter Character")> _
 Public Property Delimiter() As String

        Get
            Return sDelimiter

        End Get

        Set(ByVal Value As String)

            sDelimiter = Value

        End Set

    End Property

    <Category("Data Format"), Description("Option to include the delimiter character at the end of each data line"), DisplayName("Use Delimiter Character at line end")> _
    Public Property LineEnd() As Boolean

        Get
            Return blLineEnd
        End Get

        Set(ByVal Value As Boolean)

            blLineEnd = Value

        End Set

    End Property

    <Category("Data Export"), DisplayName("Export Rack Name to top of file"), Description("Option to export the rack name at the top of the data file")> _
Public Property SendRackName() As Boolean

        Get
            Return blSendRackName
        End Get

        Set(ByVal Value As Boolean)

            blSendRackName = Value

        End Set

    End Property

    <Category("Data Export"), DisplayName("Export Rack Name to each line"), Description("Option to export the rack name to each line in the data file")> _
    Public Property SendRackNameLine() As Boolean

        Get
            Return blSendRackNameLine
        End Get

        Set(ByVal Value As Boolean)

            blSendRackNameLine = Value

        End Set

    End Property

    ''' <summary>
    ''' Each call reads Now again, so the date and time fields on different lines, or in the name
    ''' and the lines, can differ if the clock rolls over during a write.
    ''' </summary>
    Private Function GetDate() As String

        GetDate = Now.ToString(sDateFormat)

    End Function

    Private Function GetTime() As String

        GetTime = Now.ToString(sTimeFormat)

    End Function

    ''' <summary>
    ''' Any error after the folder check is caught at the end and only traced. A failure to delete
    ''' an existing file is also shown in a message box and ends the method before anything is
    ''' written.
    ''' </summary>
    Public Sub SendRack()

        Try

            Dim oDirectory As DirectoryInfo = New DirectoryInfo(sDirectory)
            If oDirectory.Exists = False Then
                CreateFolder(sDirectory)
            End If

            ' Example: ", (Comma)" gives "," and "  (Space)" gives a single space. An empty
            ' Delimiter makes Substring throw, which the outer Catch traces.
            Dim sDelim As String = sDelimiter.Substring(0, 1)

            Dim sFile As String
            ' Example: "Use Rack Name with Date and Time" with rack "R1", date format ddMMyyyy and
            ' time format HH:mm:ss gives "R1-" plus eight date digits plus "12:05:01"; the colons
            ' are removed below.
            Select Case sRackNameMethod

                Case "Use Fixed Filename"
                    sFile = sFilename

                Case "Use Date and Time"
                    sFile = GetDate() & GetTime()

                Case "Use Rack Name"
                    sFile = sRackID

                Case "Use Rack Name with Date and Time"
                    sFile = sRackID & "-" & GetDate() & GetTime()

                Case "Use Fixed Filename with Date and Time"
                    sFile = sFilename & "-" & GetDate() & GetTime()

                Case Else
                    sFile = "No FileName"

            End Select

            Dim sOutFileName As String = sFileNamePrefix & sFile
            ' Colons are removed because they are not allowed in Windows file names; the default
            ' time format would otherwise put them in every timed name.
            sOutFileName = sOutFileName.Replace(":", String.Empty)

            ' The check is case-sensitive, so a fixed name ending ".CSV" still gets ".csv"
            ' appended.
            If sOutFileName.EndsWith(sExtension) = False Then
                sOutFileName = sOutFileName + sExtension
            End If

            Dim sFullPath As String
            ' A separator is added only when missing, so both "C:\Results" and "C:\Results\" give
            ' the same full path.
            sFullPath = sDirectory
            If sFullPath.EndsWith("\") = False Then
                sFullPath = sFullPath + "\"
            End If
            sFullPath = sFullPath + sOutFileName

            Dim oFile As FileInfo = New FileInfo(sFullPath)
            ' An existing file of the same name is deleted rather than appended to. Fixed names
            ' are therefore overwritten on each scan, while timed names change with the clock.
            Try
                If (oFile.Exists = True) Then
                    oFile.Delete()
                End If
                oFile = Nothing
            Catch ex As Exception
                Trace.TraceError(MethodBase.GetCurrentMethod.Name & Now.ToString & " Error is: " & ex.ToString)
                MessageBox.Show(ex.Message)
                Exit Sub
            End Try

            ' The raw DataPrefix text decides whether a prefix is written, but the text written is
            ' the converted _TempPrefix.
            Dim bPrefix As Boolean = False
            If sDataPrefix.Length > 0 Then
                bPrefix = True
            End If

            Dim SW As StreamWriter = New StreamWriter(sFullPath)

            Dim TempString As String = String.Empty

            ' The header gets the line-end delimiter before the prefix is put in front, so the
            ' prefix always leads the line.
            If blSendRackName = True Then
                TempString = "Rack: " & sRackID
                If blLineEnd = True Then
                    TempString = TempString & sDelim
                End If
                If bPrefix = True Then
                    TempString = _TempPrefix & TempString
                End If
                SW.WriteLine(TempString)
            End If

            Dim X, Y, MaxX, MaxY As Integer
            Dim Code As String
            X = 0
            Y = 0
            ' Upper bounds are inclusive; an 8 by 12 grid held as (11, 7) gives MaxX = 11 and MaxY
            ' = 7.
            MaxX = sRackData.GetUpperBound(0)
            MaxY = sRackData.GetUpperBound(1)

            ' Row order walks letters in the outer loop and numbers in the inner loop (A01, A02 …
            ' then B01). Column order swaps the loops (A01, B01 … then A02).
            If sOrderByColumn = "Row" Then

                For Y = 0 To MaxY
                    For X = 0 To MaxX
                        TempString = String.Empty

                        'First add the date if requested
                        If blAddDate = True Then
                            If bPrefix = True Then
                                TempString += _TempPrefix
                            End If
                            TempString = TempString & GetDate() & sDelim
                        End If

                        'Second add the time if requested
                        If blAddTime = True Then
                            If bPrefix = True Then
                                TempString += _TempPrefix
                            End If
                            TempString = TempString & GetTime() & sDelim
                        End If

                        'Third add the tube locations if requested
                        If blSendLocations = True Then
                            ' The letter comes from Y and the number from X + 1, zero-padded below
                            ' 10. Example: X = 0, Y = 0 gives "A01"; X = 9, Y = 2 gives "C10".
                            Code = Chr(65 + Y)
                            If X < 9 Then
                                Code = Code + "0"
                            End If
                            Code = Code & (X + 1).ToString
                            If bPrefix = True Then
                                TempString += _TempPrefix
                            End If
                            TempString = TempString & Code & sDelim
                        End If

                        'Fourth add the rack ID if requested
                        If blSendRackNameLine = True Then
                            If bPrefix = True Then
                                TempString += _TempPrefix
                            End If
                            TempString = TempString & sRackID & sDelim
                        End If

                        'Fifth add the user name if requested
                        If blAddUser = True Then
                            If bPrefix = True Then
                                TempString += _TempPrefix
                            End If
                            TempString = TempString & sUserName & sDelim
                        End If

                        If bPrefix = True Then
                            TempString += _TempPrefix
                        End If
                        ' The second index is read from the far end. With MaxY = 7, location
                        ' letter A (Y = 0) takes the value stored at index 7, so the stored grid
                        ' is flipped top to bottom against the letters.
                        TempString += sRackData(X, MaxY - Y)

                        If blLineEnd = True Then
                            TempString = TempString & sDelim
                        End If

                        ' The line is built before this test, so cells holding "Empty" cost the
                        ' work but produce no output line.
                        If sRackData(X, MaxY - Y) <> "Empty" Then
                            SW.WriteLine(TempString)
                        End If

                    Next
                Next

            Else


                ' Same line layout as the row branch, with the loops swapped so that all letters
                ' of one number are written before moving to the next number.
                For X = 0 To MaxX
                    For Y = 0 To MaxY

                        TempString = String.Empty

                        'First add the date if requested
                        If blAddDate = True Then
                            If bPrefix = True Then
                                TempString += _TempPrefix
                            End If
                            TempString = TempString & GetDate() & sDelim
                        End If

                        'Second add the time if requested
                        If blAddTime = True Then
                            If bPrefix = True Then
                                TempString += _TempPrefix
                            End If
                            TempString = TempString & GetTime() & sDelim
                        End If

                        'Third add the tube locations if requested
                        If blSendLocations = True Then
                            Code = Chr(65 + Y)
                            If X < 9 Then
                                Code = Code + "0"
                            End If
                            Code = Code & (X + 1).ToString
                            If bPrefix = True Then
                                TempString += _TempPrefix
                            End If
                            TempString = TempString & Code & sDelim
                        End If

                        'Fourth add the rack ID if requested
                        If blSendRackNameLine = True Then
                            If bPrefix = True Then
                                TempString += _TempPrefix
                            End If
                            TempString = TempString & sRackID & sDelim
                        End If

                        'Fifth add the user name if requested
                        If blAddUser = True Then
                            If bPrefix = True Then
                                TempString += _TempPrefix
                            End If
                            TempString = TempString & sUserName & sDelim
                        End If

                        If bPrefix = True Then
                            TempString += _TempPrefix
                        End If
                        ' Uses the same flipped second index as the row branch, so both orders
                        ' report the same value for the same location.
                        TempString += sRackData(X, MaxY - Y)

                        If blLineEnd = True Then
                            TempString = TempString & sDelim
                        End If
                        If sRackData(X, MaxY - Y) <> "Empty" Then
                            SW.WriteLine(TempString)
                        End If

                    Next
                Next

            End If

            ' The file is closed here; an exception thrown earlier in the loops skips this step
            ' and leaves the writer to the garbage collector.
            SW.Close()
            SW = Nothing
            GC.Collect()

            Dim oThread As Thread
            oThread = Thread.CurrentThread
            oThread.Abort()
            oThread = Nothing

            GC.Collect()

        Catch ex As Exception
            Trace.TraceError(MethodBase.GetCurrentMethod.Name & Now.ToString & " Error is: " & ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Returning True makes the property grid show a drop-down for every property that names this
    ''' converter; the list itself comes from GetStandardValues.
    ''' </summary>
    Overloads Overrides Function GetStandardValuesSupported(ByVal context As ITypeDescriptorContext) As Boolean

        Return True

    End Function

    ''' <summary>
    ''' Picks the list by the name of the property being edited, so the Case labels must match
    ''' property names exactly. Because GetStandardValuesExclusive is left at its default, users can
    ''' still type values that are not in the list.
    ''' </summary>
    Overloads Overrides Function GetStandardValues(ByVal context As ITypeDescriptorContext) As System.ComponentModel.TypeConverter.StandardValuesCollection

        Select Case context.PropertyDescriptor.Name

            Case "Delimiter"

                ' Only the first character of each entry is used as the separator; the text after
                ' it is a label for the user.
                Return New StandardValuesCollection(New String() {", (Comma)", "; (Semi-Colon)", "_ (Underscore)", "- (Dash)", "  (Space)"})

            Case "Extension"

                Return New StandardValuesCollection(New String() {".csv", ".txt", ".log"})

            Case "DateFormat"

                Return New StandardValuesCollection(New String() {"yyyyMMdd", "yyMMdd", "ddMMyyyy", "ddMMyy", "yyMMMdd", "ddMMMyy", "yyMMMMdd", "ddMMMMyy", "yyyyMMMMdd", "ddMMMMyyyy"})

            Case "TimeFormat"

                Return New StandardValuesCollection(New String() {"HHmmss", "ssmmHH", "HH:mm:ss", "ss:mm:HH", "hhmmsstt", "ssmmhhtt", "hh:mm:ss tt", "ss:mm:hh tt"})

            ' These strings must stay identical to the Case labels in SendRack; a changed spelling
            ' makes files named "No FileName".
            Case "FileNameMethod"

                Return New StandardValuesCollection(New String() {"Use Fixed Filename", "Use Date and Time", "Use Rack Name", "Use Rack Name with Date and Time", "Use Fixed Filename with Date and Time"})

            Case "ResultsOrder"

                ' SendRack acts only on "Row"; "Column" is the fall-through case.
                Return New StandardValuesCollection(New String() {"Column", "Row"})

            Case Else

                ' Reached for any property that names this converter but has no case above; it
                ' only gives the grid a non-empty list.
                Return New StandardValuesCollection(New String() {"NULL", "NULL"})

        End Select

    End Function

End Class
