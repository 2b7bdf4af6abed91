' Writes one rack's decoded tube codes to a text file named from RackID and, optionally, the
' current date and time. A caller sets RackID and RackData, plus the format properties shown in a
' property grid, then calls SendRack. SendRack creates the folder if it is missing, deletes any
' file with the same name, writes optional date and rack-name header lines, and then writes the
' codes in row, column or results-only layout. The class is also its own StringConverter and
' supplies the dropdown choices for ResultsOrder and Delimiter. SendRack aborts the calling thread
' once the file is closed.
Option Explicit On

Imports System.IO
Imports System.Runtime.Remoting
Imports System.ComponentModel
Imports System.Threading

''' <summary>
''' Because the class inherits StringConverter, the TypeConverter attributes on ResultsOrder and
''' Delimiter can point back at this class, so the property grid asks GetStandardValues for their
''' choices.
''' </summary>
Public Class cVMCSV
Inherits StringConverter
#Region " VM CSV Class "

    ''' <summary>
    ''' SendRack creates this folder when it does not exist, and adds a backslash when joining it to
    ''' the file name.
    ''' </summary>
    Private sDirectory As String = "C:\VisionMate Results"
    Private sFilename As String = "Brimerel Rack"
    ''' <summary>
    ''' Indexed (column, row). It must be set through RackData before SendRack runs. If it is
    ''' Nothing, GetUpperBound throws, the outer Catch logs the error, and no tube lines are
    ''' written.
    ''' </summary>
    Private sRackData(,) As String = Nothing
    Private sDateFormat As String = "yyyyMMdd"
    Private sTimeFormat As String = "HH:mm:ss"
    ''' <summary>
    ''' SendRack compares this literally with "Row" and "Column"; any other text selects the
    ''' results-only layout.
    ''' </summary>
    Private sOrderByColumn As String = "Row"
    Private sRackID As String = String.Empty
    Private blAddDateHeader As Boolean = True
    Private blAddRackNameHeader As Boolean = True
    ''' <summary>
    ''' SendRack uses only the first character as the separator, so "; (Semi-Colon)" gives ";" and "
    ''' (Space)" gives a single space.
    ''' </summary>
    Private sDelimiter As String = "; (Semi-Colon)"
    Private blAddDateToFilename As Boolean = True

#Region "Properties"

#Region "File Format Properties"

    <Category("File Format"), _
     Editor(GetType(System.Windows.Forms.Design.FolderNameEditor), _
     GetType(System.Drawing.Design.UITypeEditor)), _
    Description("Directory in which to store the data file")> _
    Public Property Directory As String
        Get
            Return sDirectory
        End Get
        Set(ByVal Value As String)
            sDirectory = Value
        End Set
    End Property

#End Region

#Region "Data Format Properties"

    <System.ComponentModel.Category("Data Format"), _
     System.ComponentModel.DefaultValue("Row"), _
     System.ComponentModel.DisplayName("Order results by"), _
     System.ComponentModel.TypeConverter(GetType(cVMCSV)), _
     System.ComponentModel.Description("Option to order results by column or by row.")> _
    Public Property ResultsOrder() As String
        Get
            Return sOrderByColumn
        End Get
        Set(ByVal Value As String)
            sOrderByColumn = Value
        End Set
    End Property

    <System.ComponentModel.Category("Data Format"), _
     System.ComponentModel.DisplayName("Include Date at top of file"), _
     System.ComponentModel.Description("Option to put the date and time of the trace to the top of the file")> _
    Public Property AddDateHeader() As Boolean
        Get
            Return blAddDateHeader
        End Get
        Set(ByVal Value As Boolean)
            blAddDateHeader = Value
        End Set
    End Property

    <System.ComponentModel.Category("Data Format"), _
        System.ComponentModel.DisplayName("Append Date and time to filename"), _
        System.ComponentModel.Description("Option to append the date and time to the end of the filename")> _
   Public Property AddDateToFilename() As Boolean
        Get
            Return blAddDateToFilename
        End Get
        Set(ByVal Value As Boolean)
            blAddDateToFilename = Value
        End Set
    End Property

    <System.ComponentModel.Category("Data Format"), _
     System.ComponentModel.DisplayName("Include rack name at top of file"), _
     System.ComponentModel.Description("Option to put the rack name at the top of the file")> _
    Public Property AddRackNameHeader() As Boolean
        Get
            Return blAddRackNameHeader
        End Get
        Set(ByVal Value As Boolean)
            blAddRackNameHeader = Value
        End Set
    End Property

    <System.ComponentModel.Category("Data Format"), _
     System.ComponentModel.DisplayName("Delimiter Character"), _
     System.ComponentModel.Description("Delimiter character to seperate the data fields"), _
     System.ComponentModel.TypeConverter(GetType(cVMCSV))> _
    Public Property Delimiter() As String
        Get
            Return sDelimiter
        End Get
        Set(ByVal Value As String)
            sDelimiter = Value
        End Set
    End Property

#End Region

#End Region

    Public WriteOnly Property RackID() As String
        Set(ByVal value As String)
            sRackID = value
        End Set
    End Property

    ''' <summary>
    ''' Write-only: SendRack reads this array with the first index as column and the second as row.
    ''' </summary>
    Public WriteOnly Property RackData() As String(,)
        Set(ByVal value As String(,))
            sRackData = value
        End Set
    End Property

    Private Function GetDate() As String
        ' Header date in a fixed pattern of two-digit day, two-digit month and four-digit year,
        ' separated by spaces.
        Return Now.ToString("dd MM yyyy")
    End Function

    Private Function GetTime() As String
        ' 12-hour clock with an AM/PM designator, so 15:04:05 gives "03:04:05 PM".
        Return Now.ToString("hh:mm:ss tt")
    End Function

    ''' <summary>
    ''' Builds the full path, replaces any existing file, writes headers and tube lines, then closes
    ''' the writer. Errors other than a failed delete are only traced, not shown.
    ''' </summary>
    Public Sub SendRack()
        Dim iCol As Integer
        Dim iRow As Integer
        Dim dirInfo As DirectoryInfo
        Try
            dirInfo = New DirectoryInfo(sDirectory)
            If Not dirInfo.Exists Then
                ' CreateFolder is called only when the directory does not exist yet.
                CreateFolder(sDirectory)
            End If
            'Check filename
            Dim sFilenameWithTime As String = sRackID
            If blAddDateToFilename Then
                ' At 15:04:05, rack "R1" becomes "R1 <ddMMyyyy> 030405PM.txt". The 12-hour "hh"
                ' with "tt" keeps morning and afternoon names apart.
                sFilenameWithTime = sFilenameWithTime & " " & Now.ToString("ddMMyyyy") & " " & Now.ToString("hhmmsstt") & ".txt"
            Else
                sFilenameWithTime = sFilenameWithTime & ".txt"
            End If
            'Replace the ':' characters in the filename Eg. 00:00:00 date entries with nothing.
            sFilenameWithTime = sFilenameWithTime.Replace(":", String.Empty)
            Dim sDirectoryAndFile As String = sDirectory
            ' Adding the backslash only when missing means "C:\VisionMate Results" and
            ' "C:\VisionMate Results\" both give "C:\VisionMate Results\R1.txt".
            If Not sDirectoryAndFile.EndsWith("\") Then sDirectoryAndFile = sDirectoryAndFile & "\"
            sDirectoryAndFile = sDirectoryAndFile & sFilenameWithTime
            Dim fiFileInfo As FileInfo = New FileInfo(sDirectoryAndFile)
            Try
                ' A file with the same name is removed first, so each call writes a fresh file
                ' rather than adding to an old one.
                If fiFileInfo.Exists Then
                    fiFileInfo.Delete()
                End If
                fiFileInfo = Nothing
            Catch ex As Exception
                ' If the delete fails, the error is traced and also shown to the user, and
                ' SendRack returns before anything is written.
                Trace.TraceError(System.Reflection.MethodBase.GetCurrentMethod.Name & Now.ToString & " Error is: " & ex.ToString)
                MessageBox.Show(ex.Message)
                Exit Sub
            End Try
            ' This StreamWriter constructor creates the file, or overwrites it, using UTF-8
            ' encoding.
            Dim writer As StreamWriter = New StreamWriter(sDirectoryAndFile)
            Dim sData As String = String.Empty
            If blAddDateHeader Then
                sData = "Date & time of Trace = " & GetDate() & " " & GetTime()
                writer.WriteLine(sData)
            End If
            If blAddRackNameHeader Then
                sData = "Rack Base Name: " & sRackID
                writer.WriteLine(sData)
            End If
            Dim sTubeID As String
            Dim iColumns As Integer
            Dim iRows As Integer
            iCol = 0
            iRow = 0
            ' These are upper bounds, not counts. For a 12 by 8 array, iColumns = 11 and iRows =
            ' 7, and both loops run from 0 to those values inclusive.
            iColumns = sRackData.GetUpperBound(0)
            iRows = sRackData.GetUpperBound(1)
            ' Row layout: all columns for label A, then all columns for label B, and so on, one
            ' line per tube.
            If sOrderByColumn = "Row" Then
                For iRow = 0 To iRows
                    For iCol = 0 To iColumns
                        sData = "  "
                        ' Row 0 becomes "A" and row 7 becomes "H". The column number is
                        ' zero-padded to two digits, so iCol = 8 gives "09" and iCol = 9 gives "10". A
                        ' full line looks like "  A01;<tab>code".
                        sTubeID = Chr(iRow + 65)
                        If iCol < 9 Then
                            sTubeID = sTubeID & "0"
                        End If
                        sTubeID = sTubeID & (iCol + 1).ToString
                        sData = sData & sTubeID
                        sData = sData & sDelimiter.Substring(0, 1)
                        sData = sData & vbTab
                        ' iRows - iRow reverses the second index, so label A reads the last row of
                        ' the array.
                        sData = sData & sRackData(iCol, iRows - iRow)
                        ' Tubes whose entry is exactly "Empty" are skipped, but labels keep
                        ' counting, so the remaining lines keep their true positions.
                        If sRackData(iCol, iRows - iRow) <> "Empty" Then writer.WriteLine(sData)
                    Next
                Next
            ElseIf sOrderByColumn = "Column" Then
                ' Column layout uses the same labels and the same reversed row index, with columns
                ' in the outer loop, so the order is A01, B01 ... H01, A02.
                For iCol = 0 To iColumns
                    For iRow = 0 To iRows
                        sData = "  "
                        sTubeID = Chr(iRow + 65)
                        If iCol < 9 Then
                            sTubeID = sTubeID & "0"
                        End If
                        sTubeID = sTubeID & (iCol + 1).ToString
                        sData = sData & sTubeID
                        sData = sData & sDelimiter.Substring(0, 1)
                        sData = sData & vbTab
                        sData = sData & sRackData(iCol, iRows - iRow)
                        If sRackData(iCol, iRows - iRow) <> "Empty" Then writer.WriteLine(sData)
                    Next
                Next
            Else 'Order by 'Results Only'
                ' Results-only layout: one line per rack row holding just the codes joined by the
                ' delimiter, with no position labels.
                For iRow = 0 To iRows
                    sData = String.Empty
                    For iCol = 0 To iColumns
                        sData = sData & sRackData(iCol, iRows - iRow)
                        sData = sData & sDelimiter.Substring(0, 1)
                    Next
                    ' Drops the delimiter added after the last column, so 12 codes are joined by
                    ' 11 separators.
                    sData = sData.Remove(sData.Length - 1, 1)
                    ' A whole row is left out only when its last column reads "Empty"; earlier
                    ' "Empty" entries in a written row stay in the line.
                    If sRackData(iColumns, iRows - iRow) <> "Empty" Then writer.WriteLine(sData)
                Next
            End If
            ' Closing the writer flushes the buffered lines to disk before the thread is aborted.
            writer.Close()
            writer = Nothing
            GC.Collect()
            Dim tMyThread As Thread = Thread.CurrentThread
            ' Aborting the current thread raises ThreadAbortException here. The Catch below traces
            ' it, and the runtime raises it again at the end of that Catch, so the calling thread
            ' ends after the file is written.
            tMyThread.Abort()
            tMyThread = Nothing
            GC.Collect()
        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodBase.GetCurrentMethod.Name & Now.ToString & " Error is: " & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Returning True makes the property grid show a dropdown. StringConverter does not mark the
    ''' list exclusive, so typed values are still accepted.
    ''' </summary>
    Public Overrides Function GetStandardValuesSupported(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
        Return True
    End Function

    ' Next, we have to provide a list of standard values for our property.
    Public Overrides Function GetStandardValues(ByVal context As System.ComponentModel.ITypeDescriptorContext) As System.ComponentModel.TypeConverter.StandardValuesCollection
        'Return a collection of the standard values to be displayed in the dropdown.
        'In this case, we build our standard values collection based upon the name
        'of the property the ConfigControl is requesting values for. We can determine
        'the requested PropertyDescriptor from the context.
        Select Case context.PropertyDescriptor.Name
            ' These two values match the literal comparisons in SendRack.
            Case "ResultsOrder"
                Return New StandardValuesCollection(New String() {"Column", "Row"})
            Case "Delimiter"
                ' Each entry starts with the separator character that SendRack extracts with
                ' Substring(0, 1).
                Return New StandardValuesCollection(New String() {", (Comma)", "; (Semi-Colon)", "_ (Underscore)", _
                "- (Dash)", "  (Space)"})
            Case Else
                ' Placeholder list for any other property that uses this converter.
                Return New StandardValuesCollection(New String() {"NULL", "NULL"})
        End Select
    End Function

#End Region

End Class
