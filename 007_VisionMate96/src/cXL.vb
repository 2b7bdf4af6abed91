Option Strict On
Option Explicit On 

Imports System.ComponentModel
Imports System.IO
Imports System.Threading


''' <summary>
''' Each property tagged with TypeConverter(GetType(cXL)) gets its drop-down list from
''' GetStandardValues below, which looks the list up by the property's name. The same class
''' therefore acts as both the data object and its own converter.
''' </summary>
Public Class cXL
    Inherits StringConverter

    ''' <summary>
    ''' Backs FileNameMethod. SendRack compares it with exact strings, and any value outside its
    ''' Case labels produces the name "No FileName".
    ''' </summary>
    Private sRackNameMethod As String = "Use Rack Name"
    ''' <summary>
    ''' SendRack creates this folder if it is missing, then builds the full path from it, adding a
    ''' trailing backslash when needed.
    ''' </summary>
    Private sDirectory As String = "C:\VisionMate Results"
    ''' <summary>
    ''' Used only by the two file-naming methods whose names contain "Fixed Filename".
    ''' </summary>
    Private sFilename As String = "Brimerel Rack"
    ''' <summary>
    ''' Rack grid as given by the caller. The first index is the rack column (written as number iCol
    ''' + 1) and the second is the rack row, which every layout reads in reverse. Cell values are
    ''' compared with "Empty", sNoTubeText and sNoReadText to pick the font colour.
    ''' </summary>
    Private sRackData As String(,) = Nothing

    ''' <summary>
    ''' Per-record extras such as this flag, the date, time, rack name and user only take effect in
    ''' the column layout and in the final Else (row) layout of SendRack.
    ''' </summary>
    Private blSendLocations As Boolean = True
    ''' <summary>
    ''' Passed straight to DateTime.ToString, so it must be a valid .NET format pattern. It is used
    ''' both in file names and in per-record date cells.
    ''' </summary>
    Private sDateFormat As String = "ddMMyyyy"
    Private sTimeFormat As String = "HH:mm:ss"
    Private blAddDate As Boolean = False
    Private blAddTime As Boolean = False

    ''' <summary>
    ''' When set, every layout writes sRackID into the cell given by SpecifiedRow and SpecifiedCol.
    ''' </summary>
    Private blSendRackName As Boolean = False
    Private blSendRackNameLine As Boolean = False

    Private sFileNamePrefix As String = String.Empty
    ''' <summary>
    ''' Rack identifier. It is used as the file name for the rack-name methods, as the worksheet
    ''' name, in the rack name cell and in per-record cells.
    ''' </summary>
    Private sRackID As String = String.Empty
    ''' <summary>
    ''' Only the exact text "Overwrite Workbook" deletes an existing file. Any other value takes the
    ''' add-worksheet path.
    ''' </summary>
    Private sIfExists As String = "Overwrite Workbook"

    ''' <summary>
    ''' SendRack has branches for "Rack Layout", "Formatted Rack Layout" and "Column Layout". Every
    ''' other value, "Row Layout" included, falls to its final Else.
    ''' </summary>
    Private sDataLayout As String = "Formatted Rack Layout"
    ''' <summary>
    ''' Start row is one-based text; SendRack converts it with CType and subtracts 1 to get GemBox's
    ''' zero-based row index.
    ''' </summary>
    Private sStartRow As String = "1"
    ''' <summary>
    ''' Column letters become zero-based indexes as Asc(letter) - 65, so "A" gives 0 and "N" gives
    ''' 13. Only the first character counts, and lower-case letters give much larger indexes.
    ''' </summary>
    Private sStartCol As String = "A"
    Private sSpecifiedRow As String = "1"
    Private sSpecifiedCol As String = "N"

    Const xlWorkSheet As Integer = -4167

    Private blAddUser As Boolean = False
    Private sUserName As String = String.Empty

    ''' <summary>
    ''' Marker texts a cell value must equal exactly to be coloured red (no tube) or orange (no
    ''' read). They need to match what the producer of RackData writes.
    ''' </summary>
    Public sNoTubeText As String = "No Tube"
    Public sNoReadText As String = "No Read"

    ''' <summary>
    ''' The drop-down offers "1" to "15". StringConverter does not make the list exclusive, so typed
    ''' text is also accepted. Non-numeric text makes SendRack's integer conversion throw, and the
    ''' export then fails with a message.
    ''' </summary>
    <System.ComponentModel.DisplayName("A1 Tube Row"), _
     System.ComponentModel.Description("The MS Excel row in which to put the A1 position tube"), _
     System.ComponentModel.Category("Data Format"), _
     System.ComponentModel.TypeConverter(GetType(cXL))> _
     Public Property StartRow() As String
        Get
            Return sStartRow
        End Get
        Set(ByVal Value As String)
            sStartRow = Value
        End Set
    End Property

    ''' <summary>
    ''' Adds the value set through UserName as one more column on each record in the column and row
    ''' layouts.
    ''' </summary>
    <System.ComponentModel.Description("Option to export the current user name to each data record"), _
   System.ComponentModel.DisplayName("Export User Name to each line"), _
   System.ComponentModel.Category("Data Export")> _
   Public Property AddUser() As Boolean
        Get
            Return blAddUser
        End Get
        Set(ByVal Value As Boolean)
            blAddUser = Value
        End Set
    End Property

    ''' <summary>
    ''' Written by the caller before SendRack; only read when AddUser is True.
    ''' </summary>
    Public WriteOnly Property UserName() As String
        Set(ByVal Value As String)
            sUserName = Value
        End Set
    End Property

    ''' <summary>
    ''' The drop-down offers "A" to "Z", matching the Asc(letter) - 65 conversion in SendRack, which
    ''' covers indexes 0 to 25.
    ''' </summary>
    <System.ComponentModel.Description("The MS Excel column in which to put the A1 position tube"), _
     System.ComponentModel.Category("Data Format"), _
     System.ComponentModel.DisplayName("A1 Tube Column"), _
       System.ComponentModel.TypeConverter(GetType(cXL))> _
      Public Property StartCol() As String
        Get
            Return sStartCol
        End Get
        Set(ByVal Value As String)
            sStartCol = Value
        End Set
    End Property

    ''' <summary>
    ''' The drop-down's four names come from GetStandardValues. The branch SendRack runs depends on
    ''' an exact string match.
    ''' </summary>
    <System.ComponentModel.Description("Option to save the MS Excel data in column or rack layout style"), _
System.ComponentModel.TypeConverter(GetType(cXL)), _
System.ComponentModel.Category("Data Format"), _
System.ComponentModel.DisplayName("Data Layout Style")> _
Public Property DataLayout() As String
        Get
            Return sDataLayout
        End Get
        Set(ByVal Value As String)
            sDataLayout = Value
        End Set
    End Property

    ''' <summary>
    ''' The two offered values are "Overwrite Workbook" and "Add Worksheet to Workbook". SendRack
    ''' only tests for the first.
    ''' </summary>
    <System.ComponentModel.Description("If the Excel workbook already exists, choose option to either overwrite it or to add a new worksheet to the workbook"), _
    System.ComponentModel.Category("File Format"), _
    System.ComponentModel.TypeConverter(GetType(cXL)), _
    System.ComponentModel.DisplayName("Action if workbook exists")> _
    Public Property IfExists() As String
        Get
            Return sIfExists
        End Get
        Set(ByVal Value As String)
            sIfExists = Value
        End Set
    End Property


    ''' <summary>
    ''' The five offered values are the Case labels SendRack matches, so renaming either side breaks
    ''' the match and produces "No FileName".
    ''' </summary>
    <System.ComponentModel.Description("Options to name the file.  Can be a fixed file name; can be named using the date and time, or can be the same as the rack id"), _
     System.ComponentModel.Category("File Format"), _
     System.ComponentModel.TypeConverter(GetType(cXL)), _
     System.ComponentModel.DisplayName("File Naming Method")> _
     Public Property FileNameMethod() As String
        Get
            Return sRackNameMethod
        End Get
        Set(ByVal Value As String)
            sRackNameMethod = Value
        End Set
    End Property

    ''' <summary>
    ''' FolderNameEditor gives the property grid a folder browse button instead of a plain text box.
    ''' </summary>
    <System.ComponentModel.Description("Directory in which to store the data file"), _
     System.ComponentModel.Category("File Format"), _
     ComponentModel.Editor(GetType(Windows.Forms.Design.FolderNameEditor), GetType(System.Drawing.Design.UITypeEditor))> _
     Public Property Directory() As String
        Get
            Directory = sDirectory
        End Get
        Set(ByVal Value As String)
            sDirectory = Value
        End Set
    End Property

    ''' <summary>
    ''' Prepended before colons are stripped and the extension is added, so a colon in the prefix is
    ''' removed as well.
    ''' </summary>
    <System.ComponentModel.Description("The text with which to prefix the filename."), _
     System.ComponentModel.Category("File Format"), _
     System.ComponentModel.DisplayName("Filename Prefix")> _
     Public Property FileNamePrefix() As String
        Get
            Return sFileNamePrefix
        End Get
        Set(ByVal Value As String)
            sFileNamePrefix = Value
        End Set
    End Property

    ''' <summary>
    ''' Set by the caller for each rack before SendRack.
    ''' </summary>
    Public WriteOnly Property RackID() As String
        Set(ByVal Value As String)
            sRackID = Value
        End Set
    End Property

    ''' <summary>
    ''' Used by "Use Fixed Filename" on its own, and by "Use Fixed Filename with Date and Time"
    ''' followed by "-" and the date and time.
    ''' </summary>
    <System.ComponentModel.Description("The fixed file name to use if the file is named using the 'Fixed File Name' option."), _
     System.ComponentModel.Category("File Format"), _
     System.ComponentModel.DisplayName("Fixed File Name")> _
    Public Property Filename() As String
        Get
            Filename = sFilename
        End Get
        Set(ByVal Value As String)
            sFilename = Value
        End Set
    End Property


    ''' <summary>
    ''' The array is stored as given and read in full by SendRack. Its upper bounds decide how many
    ''' cells are written.
    ''' </summary>
    Public WriteOnly Property RackData() As String(,)
        Set(ByVal Value As String(,))
            sRackData = Value
        End Set
    End Property

    ''' <summary>
    ''' When True, each record gets a location label such as "A1" in the column right after the
    ''' code.
    ''' </summary>
    <System.ComponentModel.Description("Option to export the rack locations for each code"), _
    System.ComponentModel.Category("Data Export"), _
    System.ComponentModel.DisplayName("Export Tube Rack Location to each line")> _
    Public Property SendLocations() As Boolean
        Get
            SendLocations = blSendLocations
        End Get
        Set(ByVal Value As Boolean)
            blSendLocations = Value
        End Set
    End Property


    ''' <summary>
    ''' The ten offered patterns come from GetStandardValues. Whatever is chosen is used unchanged
    ''' by GetDate.
    ''' </summary>
    <System.ComponentModel.Description("Presentation style for the date information  (y = year; M = month; d = day; MMM = month abbreviation; MMMM = month full name)"), _
    System.ComponentModel.DefaultValue("yyyyMMdd"), _
    System.ComponentModel.TypeConverter(GetType(cXL)), _
    System.ComponentModel.DisplayName("Date format"), _
    System.ComponentModel.Category("Data Format")> _
    Public Property DateFormat() As String
        Get
            DateFormat = sDateFormat
        End Get
        Set(ByVal Value As String)
            sDateFormat = Value
        End Set
    End Property

    ''' <summary>
    ''' Patterns with colons keep them in per-record time cells, but the colons are removed when the
    ''' time becomes part of a file name.
    ''' </summary>
    <System.ComponentModel.Description("Presentation style for the time information (h = hour; m = minute; s = second; t = PM/AM)"), _
    System.ComponentModel.Category("Data Format"), _
    System.ComponentModel.TypeConverter(GetType(cXL)), _
    System.ComponentModel.DisplayName("Time Format")> _
    Public Property TimeFormat() As String
        Get
            TimeFormat = sTimeFormat
        End Get
        Set(ByVal Value As String)
            sTimeFormat = Value
        End Set
    End Property

    ''' <summary>
    ''' Each call reads the clock again. A file name built from GetDate() and GetTime() therefore
    ''' uses two separate reads, and each record in a long export can carry a slightly different
    ''' time.
    ''' </summary>
    Private Function GetDate() As String
        GetDate = Now.ToString(sDateFormat)
    End Function

    ''' <summary>
    ''' With the default "HH:mm:ss" this yields text like "14:05:09", which becomes "140509" once
    ''' SendRack strips colons from the file name.
    ''' </summary>
    Private Function GetTime() As String
        GetTime = Now.ToString(sTimeFormat)
    End Function

    <System.ComponentModel.Description("Choice to export the date to each data record"), _
     System.ComponentModel.Category("Data Export"), _
     System.ComponentModel.DisplayName("Export Date to each line")> _
    Public Property AddDate() As Boolean
        Get
            AddDate = blAddDate
        End Get
        Set(ByVal Value As Boolean)
            blAddDate = Value
        End Set
    End Property

    <System.ComponentModel.Description("Choice to export the time to each data record"), _
    System.ComponentModel.DisplayName("Export Time to each line"), _
    System.ComponentModel.Category("Data Export")> _
    Public Property AddTime() As Boolean
        Get
            AddTime = blAddTime
        End Get
        Set(ByVal Value As Boolean)
            blAddTime = Value
        End Set
    End Property

    ''' <summary>
    ''' Applies to all four layouts. The target cell is SpecifiedRow minus one and the SpecifiedCol
    ''' letter minus 65, so the defaults "1" and "N" write to Cells(0, 13), which is N1.
    ''' </summary>
    <System.ComponentModel.Description("Option to export the rack name to the specified cell"), _
     System.ComponentModel.Category("Data Export"), _
    System.ComponentModel.DisplayName("Export Rack Name to specified cell (below)")> _
    Public Property SendRackName() As Boolean
        Get
            SendRackName = blSendRackName
        End Get
        Set(ByVal Value As Boolean)
            blSendRackName = Value
        End Set
    End Property

    ''' <summary>
    ''' Converted with CDbl, so non-numeric text makes SendRack throw when SendRackName is True.
    ''' </summary>
    <System.ComponentModel.Description("The row in which to store the rack name if enabled"), _
     System.ComponentModel.TypeConverter(GetType(cXL)), _
     System.ComponentModel.DisplayName("Export Rack Name to specified cell: Row"), _
     System.ComponentModel.Category("Data Export")> _
    Public Property SpecifiedRow() As String
        Get
            SpecifiedRow = sSpecifiedRow
        End Get
        Set(ByVal Value As String)
            sSpecifiedRow = Value
        End Set
    End Property

    ''' <summary>
    ''' Same letter conversion as StartCol; only the first character is used.
    ''' </summary>
    <System.ComponentModel.Description("The column in which to store the rack name if enabled"), _
     System.ComponentModel.TypeConverter(GetType(cXL)), _
     System.ComponentModel.DisplayName("Export Rack Name to specified cell: Column"), _
     System.ComponentModel.Category("Data Export")> _
    Public Property SpecifiedCol() As String
        Get
            SpecifiedCol = sSpecifiedCol
        End Get
        Set(ByVal Value As String)
            sSpecifiedCol = Value
        End Set
    End Property

    ''' <summary>
    ''' Adds sRackID as an extra column on each record in the column and row layouts.
    ''' </summary>
    <System.ComponentModel.Description("Option to export the rack name to each line in the data file"), _
     System.ComponentModel.Category("Data Export"), _
     System.ComponentModel.DisplayName("Export Rack Name to each line")> _
    Public Property SendRackNameLine() As Boolean
        Get
            SendRackNameLine = blSendRackNameLine
        End Get
        Set(ByVal Value As Boolean)
            blSendRackNameLine = Value
        End Set
    End Property

#Region "Scan Information Export Parameters"

    'User configurable text to be added to data File
    Private sScanExptdNumOfTubesCell As String = "N12"
    ''' <summary>
    ''' Each of these holds an A1-style reference such as "N13", passed to xlSheet.Cells by name. An
    ''' empty string skips that value, and each value is written in its own Try block.
    ''' </summary>
    Private sScanNumOfReadsCell As String = "N13"
    Private sScanNumOfNoReadsCell As String = "N14"
    Private sScanNumOfNoTubesCell As String = "N15"
    Private sScanRackTypeCell As String = "N16"
    Private sScanDecodeTimeCell As String = "N17"

    ''' <summary>
    ''' When True, SendRack puts a fixed label such as "Exptd Tubes: " in front of each scan value.
    ''' </summary>
    Private blScanIncludeCellTitles As Boolean = True

    ' Variablles to hold the values for scan info
    Private sScanExptdTubes As String = "0"
    ''' <summary>
    ''' Scan values are kept and written as text, so the sheet cells hold strings rather than
    ''' numbers.
    ''' </summary>
    Private sScanNumReads As String = "0"
    Private sScanNoReads As String = "0"
    Private sScanNoTubes As String = "0"
    Private sScanRackType As String = ""
    Private sScanDecodeTime As String = "0"

    ''' <summary>
    ''' The default N12 sits in the same column as the default rack name cell, N1, so with the
    ''' defaults the scan block appears below the rack name.
    ''' </summary>
    <System.ComponentModel.Description("Excel File Cell location for Expected Number of Tubes value. (E.g. 'A12'). If blank, value will not be exported."), _
    System.ComponentModel.DisplayName("Expected tubes value cell location"), _
    System.ComponentModel.Category("Scan Information")> _
   Public Property ScanExptdNumOfTubesCell() As String
        Get
            Return sScanExptdNumOfTubesCell
        End Get
        Set(ByVal Value As String)
            sScanExptdNumOfTubesCell = Value
        End Set
    End Property

    ''' <summary>
    ''' Holds the reference for the reads count set through ScanNumOfReads.
    ''' </summary>
    <System.ComponentModel.Description("Excel File Cell location for Number of Tubes successfully read value. (E.g. 'A12'). If blank, value will not be exported."), _
   System.ComponentModel.DisplayName("Number of Reads value cell location"), _
   System.ComponentModel.Category("Scan Information")> _
  Public Property ScanNumOfReadsCell() As String
        Get
            Return sScanNumOfReadsCell
        End Get
        Set(ByVal Value As String)
            sScanNumOfReadsCell = Value
        End Set
    End Property

    ''' <summary>
    ''' Holds the reference for the count set through ScanNoReads.
    ''' </summary>
    <System.ComponentModel.Description("Excel File Cell location for the Number of No Reads value. (E.g. 'A12'). " & _
    " If blank, value will not be exported."), _
    System.ComponentModel.DisplayName("Number of No Reads value cell location"), _
     System.ComponentModel.Category("Scan Information")> _
   Public Property ScanNumOfNoReadsCell() As String
        Get
            Return sScanNumOfNoReadsCell
        End Get
        Set(ByVal Value As String)
            sScanNumOfNoReadsCell = Value
        End Set
    End Property

    ''' <summary>
    ''' Holds the reference for the count set through ScanNoTubes.
    ''' </summary>
    <System.ComponentModel.Description("Excel File Cell location for the Number of No Tubes value. (E.g. 'A12'). If blank, value will not be exported."), _
     System.ComponentModel.DisplayName("Number of No Tubes value cell location"), _
     System.ComponentModel.Category("Scan Information")> _
   Public Property ScanNumOfNoTubesCell() As String
        Get
            Return sScanNumOfNoTubesCell
        End Get
        Set(ByVal Value As String)
            sScanNumOfNoTubesCell = Value
        End Set
    End Property

    ''' <summary>
    ''' Holds the reference for the text set through ScanRackType. That value defaults to an empty
    ''' string, so with titles on only the label is written.
    ''' </summary>
    <System.ComponentModel.Description("Excel File Cell location for the Rack Manufacturer value. (E.g. 'A12'). " & _
    " If blank, value will not be exported."), _
    System.ComponentModel.DisplayName("Rack Manufacturer value cell location"), _
     System.ComponentModel.Category("Scan Information")> _
   Public Property ScanRackTypeCell() As String
        Get
            Return sScanRackTypeCell
        End Get
        Set(ByVal Value As String)
            sScanRackTypeCell = Value
        End Set
    End Property

    ''' <summary>
    ''' Holds the reference for the value set through ScanDecodeTime, written as the given text.
    ''' </summary>
    <System.ComponentModel.Description("Excel File Cell location for the Decode time value in milliseconds. (E.g. 'A12'). If blank, value will not be exported."), _
    System.ComponentModel.DisplayName("Decode Time value cell location"), _
     System.ComponentModel.Category("Scan Information")> _
  Public Property ScanDecodeTimeCell() As String
        Get
            Return sScanDecodeTimeCell
        End Get
        Set(ByVal Value As String)
            sScanDecodeTimeCell = Value
        End Set
    End Property

    ''' <summary>
    ''' Affects only the six scan information cells, not the rack data.
    ''' </summary>
    <System.ComponentModel.Description("Option to include scan information titles.  E.g. for Number of Reads: if false, cell will contain only the " & _
        "value '96'; if true, cell will contain 'Num of Reads: 96'"), _
    System.ComponentModel.DisplayName("Include scan information titles"), _
     System.ComponentModel.Category("Scan Information")> _
   Public Property IncludeCellTitles() As Boolean
        Get
            Return blScanIncludeCellTitles
        End Get
        Set(ByVal Value As Boolean)
            blScanIncludeCellTitles = Value
        End Set
    End Property

    ''' <summary>
    ''' The scan setters below are written by the caller for each scan, before SendRack. The values
    ''' persist between calls until they are replaced.
    ''' </summary>
    Public WriteOnly Property ScanExptdTubes() As String
        Set(ByVal Value As String)
            sScanExptdTubes = Value
        End Set
    End Property

    Public WriteOnly Property ScanNumOfReads() As String
        Set(ByVal Value As String)
            sScanNumReads = Value
        End Set
    End Property

    Public WriteOnly Property ScanNoReads() As String
        Set(ByVal Value As String)
            sScanNoReads = Value
        End Set
    End Property

    Public WriteOnly Property ScanNoTubes() As String
        Set(ByVal Value As String)
            sScanNoTubes = Value
        End Set
    End Property

    Public WriteOnly Property ScanRackType() As String
        Set(ByVal Value As String)
            sScanRackType = Value
        End Set
    End Property

    Public WriteOnly Property ScanDecodeTime() As String
        Set(ByVal Value As String)
            sScanDecodeTime = Value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Runs the whole export in order: make sure the folder exists, build the file name, delete or
    ''' prepare an existing workbook, then build the sheet. After that it writes the rack, writes
    ''' the scan cells and saves. Directory and file errors end the method early with a warning.
    ''' Sheet errors are caught by one outer Try, so a partly built sheet is never saved.
    ''' </summary>
    Public Sub SendRack()

        ' Make sure that the specified directory exists
        Try
            ' CreateFolder is only called when the directory is missing.
            Dim poDirectory As New DirectoryInfo(sDirectory)
            If poDirectory.Exists = False Then
                CreateFolder(sDirectory)
            End If
        Catch ex As Exception
            ' A failure to create the directory is only traced. The save below then fails and is
            ' traced and shown.
            Trace.TraceError(System.Reflection.MethodBase.GetCurrentMethod().Name & Now.ToString & " Error is: " & ex.ToString)
        End Try

        ' Check if file name (full path & name) exists
        ' Create file name object with path.

        Dim sName As String

        ' Example: sRackID "R7" with "Use Rack Name with Date and Time" and the default formats
        ' gives "R7-", the date digits, then a time like "14:05:09". After the prefix is added,
        ' the colons are stripped and ".xls" is appended, the time part reads "140509".
        Select Case sRackNameMethod
            Case "Use Fixed Filename"
                sName = sFilename
            Case "Use Date and Time"
                sName = GetDate() & GetTime()
            Case "Use Rack Name"
                sName = sRackID
            Case "Use Rack Name with Date and Time"
                sName = sRackID & "-" & GetDate() & GetTime()
            Case "Use Fixed Filename with Date and Time"
                sName = sFilename & "-" & GetDate() & GetTime()
            Case Else
                ' An unknown method still produces a file named "No FileName.xls", after any
                ' prefix.
                sName = "No FileName"
        End Select

        ' Add prefix to Filename
        Dim sOutFileName As String = sFileNamePrefix & sName
        ' Remove illegal characters from file name
        sOutFileName = sOutFileName.Replace(":", String.Empty)

        ' Make sure the file name has the .xls extension
        If sOutFileName.EndsWith(".xls") = False Then
            ' The extension test is case-sensitive, so a name ending in ".XLS" still gets ".xls"
            ' added.
            sOutFileName = sOutFileName & ".xls"
        End If

        Dim sFullFileName As String = sDirectory
        ' Makes sure the path and name join with exactly one separator when the folder setting has
        ' no trailing backslash.
        If sFullFileName.EndsWith("\") = False Then
            sFullFileName = sFullFileName & "\"
        End If

        ' Add filename to end of path
        sFullFileName = sFullFileName & sOutFileName

        ' Check if the file exists & see what we have to do
        Dim poFileInfo As New FileInfo(sFullFileName)
        ' Decides below whether the workbook is loaded from disk and given a new sheet, or started
        ' empty.
        Dim blAddToExisting As Boolean = False
        If poFileInfo.Exists Then
            ' Worksheet already exists
            If sIfExists = "Overwrite Workbook" Then
                ' Deleting first means the new workbook is saved in its place. If the file cannot
                ' be deleted, for example because another program holds it open, the method warns
                ' and stops before building anything.
                Try
                    ' File exists and we are going to over-write it.  Just delete the excel file.
                    poFileInfo.Delete()
                Catch ex As Exception
                    Trace.TraceError(System.Reflection.MethodBase.GetCurrentMethod().Name & Now.ToString & " Error is: " & ex.ToString)
                    MessageBox.Show("Could not save to Excel file. The file may in use by another process.", "Excel Export", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Exit Sub
                End Try
            Else
                ' file exists and we are adding a worksheet to the file
                Dim sExistingName As String
                ' A copy is made to "<name>.tmp", the original is deleted, and the copy is brought
                ' back and removed. If another process holds the file, one of these steps throws
                ' and the method stops with a warning before any sheet work. A leftover .tmp is
                ' deleted first, because FileInfo.CopyTo without an overwrite flag throws when the
                ' target exists.
                Try
                    sExistingName = poFileInfo.FullName
                    Dim fiTemp As New FileInfo(sExistingName & ".tmp")
                    If fiTemp.Exists Then
                        fiTemp.Delete()
                    End If
                    poFileInfo.CopyTo(sExistingName & ".tmp")
                    poFileInfo.Delete()
                    fiTemp.CopyTo(sExistingName)
                    fiTemp.Delete()
                    fiTemp = Nothing

                Catch ex As Exception
                    Trace.TraceError(System.Reflection.MethodBase.GetCurrentMethod().Name & Now.ToString & " Error is: " & ex.ToString)
                    MessageBox.Show("Could not save to Excel file. The file may in use by another process.", "Excel Export", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Exit Sub
                End Try
                ' Tells the sheet-building step to load the existing file instead of starting an
                ' empty workbook.
                blAddToExisting = True
            End If

        End If
        ' Only the path string is used from here on.
        poFileInfo = Nothing

        ' Uses the GemBox Excel Library - works better & faster with "Formatted Rack Layout" option
        GemBox.Spreadsheet.SpreadsheetInfo.SetLicense("YOUR-GEMBOX-LICENSE-KEY")
        ' A new, empty ExcelFile. It only gets the old workbook's sheets when blAddToExisting
        ' causes LoadXls below.
        Dim xlBook As GemBox.Spreadsheet.ExcelFile = New GemBox.Spreadsheet.ExcelFile
        Dim xlSheet As GemBox.Spreadsheet.ExcelWorksheet = Nothing

        Try

            ' The new sheet is added under a placeholder name, then renamed once a free name is
            ' found.
            If blAddToExisting Then
                xlBook.LoadXls(sFullFileName)
                xlSheet = xlBook.Worksheets.Add("TempSheetName")
                ' Example: sName "R7" with sheets "R7" and "R71" present. The first pass changes
                ' the name to "R71" and ii to 2, the second pass changes it to "R72", and the
                ' third pass finds no match. The suffix is always added to the original sName, so
                ' suffixes never pile up.
                Dim blNameIsFree As Boolean = False
                Dim ii As Integer = 1

                Dim sWorkSheetName As String = sName
                ' Check all worksheets, and see if there is already a sheet with the same name
                ' If so, change name of our new sheet and repeat the check.
                Do While (Not blNameIsFree)
                    blNameIsFree = True
                    ' For Each reuses xlSheet as its loop variable. The final pass finishes
                    ' without Exit For, leaving xlSheet on the last worksheet in the collection,
                    ' and that sheet is what gets renamed below.
                    For Each xlSheet In xlBook.Worksheets
                        If xlSheet.Name = sWorkSheetName Then
                            sWorkSheetName = sName & ii.ToString
                            ii = ii + 1
                            blNameIsFree = False
                            Exit For
                        End If
                    Next
                Loop
                sName = sWorkSheetName

                ' With an empty name no rename happens, and the sheet keeps its placeholder name.
                If sName.Length <> 0 Then
                    xlSheet.Name = sName
                End If
            Else
                ' If we want to write data to a specific location then replace the ":" with a blank
                ' This prevents an error
                sName = sName.Replace(":", "")
                ' On the new-workbook path the sheet name is sName with colons removed, with no
                ' uniqueness check since the workbook is empty.
                xlSheet = xlBook.Worksheets.Add(sName)
            End If

            Dim iCol As Integer
            Dim iRow As Integer
            Dim iStartRow As Integer
            Dim iStartCol As Integer
            iCol = 0
            iRow = 0
            ' StartRow is one-based; the layouts below subtract 1 when they address cells.
            iStartRow = CType(Me.sStartRow, Integer)
            iStartCol = Asc(sStartCol) - 65

            ' For an array declared (11, 7), iLastCol is 11 and iLastRow is 7, giving 12 by 8
            ' positions.
            Dim iLastCol As Integer = sRackData.GetUpperBound(0)
            Dim iLastRow As Integer = sRackData.GetUpperBound(1)

            If sDataLayout = "Rack Layout" Then

                ' Written before the rack data, so if SpecifiedRow and SpecifiedCol point inside
                ' the rack area, the rack data written afterwards overwrites it.
                If blSendRackName Then
                    xlSheet.Cells(CInt(CDbl(sSpecifiedRow) - 1), Asc(sSpecifiedCol) - 65).Value = sRackID
                End If

                For iCol = 0 To iLastCol
                    For iRow = 0 To iLastRow
                        ' The second index is read in reverse, so iRow = 0 takes its highest
                        ' element. In this layout the first index runs down the rows and the
                        ' second across, the transpose of the formatted layout. A value of "Empty"
                        ' leaves the cell blank, but it still gets grey font below.
                        If sRackData(iCol, iLastRow - iRow) = "Empty" = False Then
                            ' Example: StartRow "1", StartCol "A", iCol 2, iRow 0 puts
                            ' sRackData(2, iLastRow) into Cells(2, 0), which is A3.
                            xlSheet.Cells(iCol + iStartRow - 1, iRow + iStartCol).Value = sRackData(iCol, iLastRow - iRow)
                        End If

                        If sRackData(iCol, iLastRow - iRow) = sNoTubeText Then
                            xlSheet.Cells(iCol + iStartRow - 1, iRow + iStartCol).Style.Font.Color = Color.Red
                        ElseIf sRackData(iCol, iLastRow - iRow) = sNoReadText Then
                            xlSheet.Cells(iCol + iStartRow - 1, iRow + iStartCol).Style.Font.Color = Color.Orange
                        ElseIf sRackData(iCol, iLastRow - iRow) = "Empty" Then
                            xlSheet.Cells(iCol + iStartRow - 1, iRow + iStartCol).Style.Font.Color = Color.Gray
                        Else
                            xlSheet.Cells(iCol + iStartRow - 1, iRow + iStartCol).Style.Font.Color = Color.Black
                        End If

                    Next
                Next
            ElseIf sDataLayout = "Formatted Rack Layout" Then

                If blSendRackName Then
                    xlSheet.Cells(CInt(CDbl(sSpecifiedRow) - 1), Asc(sSpecifiedCol) - 65).Value = sRackID
                End If

                Dim xlStyle As GemBox.Spreadsheet.CellStyle
                xlStyle = New GemBox.Spreadsheet.CellStyle()

                ' Write the Row names
                If iStartCol > 0 And CDbl(StartRow) > 0 Then
                    For iRow = 0 To iLastRow
                        xlSheet.Cells(iStartRow + iRow - 1, iStartCol - 1).Value = Chr(iRow + 65).ToString
                        xlSheet.Cells(iStartRow + iRow - 1, iStartCol - 1).Style.Font.Color = Color.Blue
                        xlSheet.Cells(iStartRow + iRow - 1, iStartCol - 1).Style.Font.Weight = 700
                    Next
                End If

                ' Write Column Headers in the destination spreadsheet
                If iStartRow > 1 Then
                    For iCol = 0 To iLastCol
                        xlSheet.Cells(iStartRow - 2, iCol + iStartCol).Value = iCol + 1
                        xlSheet.Cells(iStartRow - 2, iCol + iStartCol).Style.Font.Color = Color.Blue
                        xlSheet.Cells(iStartRow - 2, iCol + iStartCol).Style.Font.Weight = 700
                    Next
                End If

                ' Then write the rack data to the destination spreadsheet
                For iCol = 0 To iLastCol
                    For iRow = 0 To iLastRow
                        Dim sNumberFormat As String
                        ' GetCellStyle turns the code's characters into a number format, for
                        ' example "00123" into "00###". It returns Nothing only when it throws,
                        ' and in that case the cell keeps its current style.
                        sNumberFormat = GetCellStyle(sRackData(iCol, iLastRow - iRow))
                        If sNumberFormat Is Nothing = False Then
                            Dim cs As New GemBox.Spreadsheet.CellStyle()
                            cs.NumberFormat = sNumberFormat
                            ' A fresh style is assigned before the value and the font colour, so
                            ' the colour is set on top of the new style.
                            xlSheet.Cells(iRow + iStartRow - 1, iCol + iStartCol).Style = cs
                            cs = Nothing
                        End If

                        ' Cells with "Empty" get no value, but they still get the grey font below.
                        If sRackData(iCol, iLastRow - iRow) = "Empty" = False Then
                            xlSheet.Cells(iRow + iStartRow - 1, iCol + iStartCol).Value = sRackData(iCol, iLastRow - iRow)
                        End If

                        If sRackData(iCol, iLastRow - iRow) = sNoTubeText Then
                            xlSheet.Cells(iRow + iStartRow - 1, iCol + iStartCol).Style.Font.Color = Color.Red
                        ElseIf sRackData(iCol, iLastRow - iRow) = sNoReadText Then
                            xlSheet.Cells(iRow + iStartRow - 1, iCol + iStartCol).Style.Font.Color = Color.Orange
                        ElseIf sRackData(iCol, iLastRow - iRow) = "Empty" Then
                            xlSheet.Cells(iRow + iStartRow - 1, iCol + iStartCol).Style.Font.Color = Color.Gray
                        Else
                            xlSheet.Cells(iRow + iStartRow - 1, iCol + iStartCol).Style.Font.Color = Color.Black
                        End If

                    Next
                Next
            ElseIf sDataLayout = "Column Layout" Then

                ' change the rows so that the readings appear in column format.
                Dim iSheetRow As Integer = iStartRow - 1
                ' Offset from the code column for the next optional extra. The extras always go in
                ' a fixed order: location, date, time, rack name, user.
                Dim iColOffset As Integer = 1

                'write values As Char (E.g "A")

                If blSendRackName Then
                    xlSheet.Cells(CInt(CDbl(sSpecifiedRow) - 1), Asc(sSpecifiedCol) - 65).Value = sRackID
                End If

                ' The first index is the outer loop, so all positions of column 1 are written
                ' first (A1, B1, C1, …), then column 2.
                For iCol = 0 To iLastCol
                    For iRow = 0 To iLastRow
                        Dim sNumberFormat As String
                        sNumberFormat = GetCellStyle(sRackData(iCol, iLastRow - iRow))

                        If sNumberFormat Is Nothing = False Then
                            Dim cs As New GemBox.Spreadsheet.CellStyle()
                            cs.NumberFormat = sNumberFormat
                            xlSheet.Cells(iSheetRow, iStartCol).Style = cs
                            cs = Nothing
                        End If

                        If sRackData(iCol, iLastRow - iRow) = "Empty" = False Then
                            xlSheet.Cells(iSheetRow, iStartCol).Value = sRackData(iCol, iLastRow - iRow)
                        End If

                        If sRackData(iCol, iLastRow - iRow) = sNoTubeText Then
                            xlSheet.Cells(iSheetRow, iStartCol).Style.Font.Color = Color.Red
                        ElseIf sRackData(iCol, iLastRow - iRow) = sNoReadText Then
                            xlSheet.Cells(iSheetRow, iStartCol).Style.Font.Color = Color.Orange
                        ElseIf sRackData(iCol, iLastRow - iRow) = "Empty" Then
                            xlSheet.Cells(iSheetRow, iStartCol).Style.Font.Color = Color.Gray
                        Else
                            xlSheet.Cells(iSheetRow, iStartCol).Style.Font.Color = Color.Black
                        End If

                        If blSendLocations Then
                            ' Row letter plus one-based column number. Example: iRow = 1, iCol = 0
                            ' gives "B1", matching the formatted layout's labels.
                            xlSheet.Cells(iSheetRow, iStartCol + iColOffset).Value = Chr(iRow + 65) & (iCol + 1).ToString
                            iColOffset = iColOffset + 1
                        End If

                        ' GetDate and GetTime are called per record, so each record carries the
                        ' clock reading at the moment it was written.
                        If blAddDate Then
                            xlSheet.Cells(iSheetRow, iStartCol + iColOffset).Value = GetDate()
                            iColOffset = iColOffset + 1
                        End If

                        If blAddTime Then
                            xlSheet.Cells(iSheetRow, iStartCol + iColOffset).Value = GetTime()
                            iColOffset = iColOffset + 1
                        End If

                        If blSendRackNameLine Then
                            xlSheet.Cells(iSheetRow, iStartCol + iColOffset).Value = sRackID
                            iColOffset = iColOffset + 1
                        End If

                        If blAddUser Then
                            xlSheet.Cells(iSheetRow, iStartCol + iColOffset).Value = sUserName
                            iColOffset = iColOffset + 1
                        End If

                        iSheetRow = iSheetRow + 1
                        ' iColOffset restarts at 1 so each record's extras begin in the column right after
                        ' the code.
                        iColOffset = 1

                    Next
                Next
            Else
                ' change the rows so that the readingsteps appear in seperate rows
                Dim iSheetRow As Integer = iStartRow - 1
                Dim iColOffset As Integer = 1

                'write values As Char (E.g "A")

                If blSendRackName Then
                    xlSheet.Cells(CInt(CDbl(sSpecifiedRow) - 1), Asc(sSpecifiedCol) - 65).Value = sRackID
                End If

                ' The second index is the outer loop here, so records come out row by row: A1, A2,
                ' … up to the last column number, then B1.
                For iRow = 0 To iLastRow
                    For iCol = 0 To iLastCol


                        Dim sNumberFormat As String
                        ' Same number format, value and colour steps as the column layout. Only
                        ' the loop order differs.
                        sNumberFormat = GetCellStyle(sRackData(iCol, iLastRow - iRow))
                        If sNumberFormat Is Nothing = False Then
                            Dim cs As New GemBox.Spreadsheet.CellStyle()
                            cs.NumberFormat = sNumberFormat
                            xlSheet.Cells(iSheetRow, iStartCol).Style = cs
                            cs = Nothing
                        End If

                        If sRackData(iCol, iLastRow - iRow) = "Empty" = False Then
                            xlSheet.Cells(iSheetRow, iStartCol).Value = sRackData(iCol, iLastRow - iRow)
                        End If

                        If sRackData(iCol, iLastRow - iRow) = sNoTubeText Then
                            xlSheet.Cells(iSheetRow, iStartCol).Style.Font.Color = Color.Red
                        ElseIf sRackData(iCol, iLastRow - iRow) = sNoReadText Then
                            xlSheet.Cells(iSheetRow, iStartCol).Style.Font.Color = Color.Orange
                        ElseIf sRackData(iCol, iLastRow - iRow) = "Empty" Then
                            xlSheet.Cells(iSheetRow, iStartCol).Style.Font.Color = Color.Gray
                        Else
                            xlSheet.Cells(iSheetRow, iStartCol).Style.Font.Color = Color.Black
                        End If

                        If blSendLocations Then
                            ' Example: iRow 0 and iCol 11 give "A12".
                            xlSheet.Cells(iSheetRow, iStartCol + iColOffset).Value = Chr(iRow + 65) & (iCol + 1).ToString
                            iColOffset = iColOffset + 1
                        End If

                        If blAddDate Then
                            xlSheet.Cells(iSheetRow, iStartCol + iColOffset).Value = GetDate()
                            iColOffset = iColOffset + 1
                        End If

                        If blAddTime Then
                            xlSheet.Cells(iSheetRow, iStartCol + iColOffset).Value = GetTime()
                            iColOffset = iColOffset + 1
                        End If

                        If blSendRackNameLine Then
                            xlSheet.Cells(iSheetRow, iStartCol + iColOffset).Value = sRackID
                            iColOffset = iColOffset + 1
                        End If

                        If blAddUser Then
                            xlSheet.Cells(iSheetRow, iStartCol + iColOffset).Value = sUserName
                            iColOffset = iColOffset + 1
                        End If

                        iSheetRow = iSheetRow + 1
                        ' Reset after each record, so every record's extras start in the column
                        ' right after its code.
                        iColOffset = 1
                    Next
                Next
            End If

            '***Scan Information***

            'Add Expected number of tubes to Scan Information Cell location. 
            If ScanExptdNumOfTubesCell <> String.Empty Then
                Try
                    Dim outputData As String = sScanExptdTubes
                    If blScanIncludeCellTitles = True Then
                        outputData = "Exptd Tubes: " & outputData
                    End If
                    ' Cells with a string argument takes an A1-style reference. With titles on and
                    ' the value "96", the cell holds "Exptd Tubes: 96".
                    xlSheet.Cells(ScanExptdNumOfTubesCell).Value = outputData
                Catch ex As Exception
                    Trace.TraceError("XL Exporting Exptd Num Tubes : " & ex.Message)
                End Try
            End If

            'Add Number of Reads Value to Number of Reads Cell location. 

            If ScanNumOfReadsCell <> String.Empty Then
                Try
                    Dim outputData As String = sScanNumReads
                    If blScanIncludeCellTitles = True Then
                        outputData = "Num of Reads: " & outputData
                    End If
                    xlSheet.Cells(ScanNumOfReadsCell).Value = outputData
                Catch ex As Exception
                    Trace.TraceError("XL Exporting Num Reads : " & ex.Message)
                End Try
            End If

            'Add Number of No Reads Value to Number of No Reads Cell location. 
            If ScanNumOfNoReadsCell <> String.Empty Then
                Try
                    Dim outputData As String = sScanNoReads
                    If blScanIncludeCellTitles = True Then
                        outputData = "Num of No Reads: " & outputData
                    End If
                    xlSheet.Cells(ScanNumOfNoReadsCell).Value = outputData
                Catch ex As Exception
                    Trace.TraceError("XL Exporting No Reads : " & ex.Message)
                End Try
            End If

            'Add Number of No Tubes Value to Number of No Tubes Cell location. 
            If ScanNumOfNoTubesCell <> String.Empty Then
                Try
                    Dim outputData As String = sScanNoTubes
                    If blScanIncludeCellTitles = True Then
                        outputData = "Num of No Tubes: " & outputData
                    End If
                    xlSheet.Cells(ScanNumOfNoTubesCell).Value = outputData
                Catch ex As Exception
                    Trace.TraceError("XL Exporting No Tubes : " & ex.Message)
                End Try
            End If

            'Add rack type Value to Rack Type Cell location. 

            If ScanRackTypeCell <> String.Empty Then
                Try
                    Dim outputData As String = sScanRackType
                    If blScanIncludeCellTitles = True Then
                        outputData = "Rack Type: " & outputData
                    End If
                    xlSheet.Cells(ScanRackTypeCell).Value = outputData
                Catch ex As Exception
                    Trace.TraceError("XL Exporting Rack Type : " & ex.Message)
                End Try
            End If

            'Add decode time Value to Decode Time Cell location. 
            If ScanDecodeTimeCell <> String.Empty Then
                Try
                    Dim outputData As String = sScanDecodeTime
                    If blScanIncludeCellTitles = True Then
                        outputData = "Decode time: " & outputData
                    End If
                    xlSheet.Cells(ScanDecodeTimeCell).Value = outputData
                Catch ex As Exception
                    Trace.TraceError("XL Exporting Rack Type : " & ex.Message)
                End Try
            End If

            ' Reached only if every step above succeeded. Otherwise the exception is traced and
            ' shown below, and nothing is saved.
            xlBook.SaveXls(sFullFileName)
        Catch ex As Exception
            ' Both the trace entry and the message box include the exception's details, so the
            ' user sees why the save failed.
            Trace.TraceError(System.Reflection.MethodBase.GetCurrentMethod().Name & Now.ToString & " Error is: " & ex.ToString)
            MessageBox.Show("Could not save to Excel file. " & ex.Message, "Excel Export", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try

        ' Only the local references are dropped here; the workbook object is not saved or closed a
        ' second time.
        If Not xlBook Is Nothing Then
            xlBook = Nothing
        End If
        If Not xlSheet Is Nothing Then
            xlSheet = Nothing
        End If

        ' Free up memeory
        GC.Collect()

        ' Requests an abort of the thread that is running SendRack, so that thread should have no
        ' further work after this call. Any exception raised here is traced.
        Try
            Dim poThread As Thread = Thread.CurrentThread
            poThread.Abort()
            poThread = Nothing
        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodBase.GetCurrentMethod().Name & Now.ToString & " Error is: " & ex.ToString)
        End Try
        ' Free up memeory
        GC.Collect()
    End Sub

    ''' <summary>
    ''' Builds a number format from the code text. Each leading "0" stays "0", and every character
    ''' from the first non-"0" on becomes "#", because blGotZero turns True at that character.
    ''' Example: "00123" gives "00###" and "120" gives "###". An empty code gives an empty format. A
    ''' code of Nothing makes the loop throw, and the function returns Nothing.
    ''' </summary>
    Private Function GetCellStyle(ByVal sCode As String) As String
        Try
            Dim sStyle As String = String.Empty
            Dim blGotZero As Boolean = False
            For Each c As Char In sCode
                If c = "0" And Not blGotZero Then
                    sStyle = sStyle & "0"
                Else
                    sStyle = sStyle & "#"
                    blGotZero = True
                End If
            Next
            GetCellStyle = sStyle
        Catch ex As Exception
            GetCellStyle = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Calls Marshal.ReleaseComObject until the object's reference count reaches zero. A failure is
    ''' traced. Finally always clears the caller's variable, which is passed ByRef.
    ''' </summary>
    Private Sub ReleaseComObject(ByRef Reference As Object)
        Try
            Do
            Loop While System.Runtime.InteropServices.Marshal.ReleaseComObject(Reference) > 0
        Catch ex As Exception
            ' There seems to be an Invalid Com pointer exception occuring here somewhere - requires more effort to debug
            Trace.TraceError(System.Reflection.MethodBase.GetCurrentMethod().Name & Now.ToString & " Error is: " & ex.ToString)
        Finally
            Reference = Nothing
        End Try
    End Sub

#Region "context SetValue"

    ''' <summary>
    ''' Returning True for every property makes the grid show a drop-down for each property that
    ''' names this converter.
    ''' </summary>
    Public Overrides Function GetStandardValuesSupported(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean

        Return True

    End Function

    ''' <summary>
    ''' Chooses a list by the name of the property being edited. Renaming a property therefore
    ''' breaks its list, and that property falls into Case Else. The context must carry a
    ''' PropertyDescriptor, because its Name is read without a check.
    ''' </summary>
    Public Overrides Function GetStandardValues(ByVal context As System.ComponentModel.ITypeDescriptorContext) As System.ComponentModel.TypeConverter.StandardValuesCollection

        Select Case context.PropertyDescriptor.Name
            ' "Row Layout" has no branch of its own in SendRack; it is handled by the final Else
            ' there.
            Case "DataLayout"
                Dim sRack(3) As String
                sRack(0) = "Rack Layout"
                sRack(1) = "Column Layout"
                sRack(2) = "Row Layout"
                sRack(3) = "Formatted Rack Layout"
                Return New System.ComponentModel.TypeConverter.StandardValuesCollection(sRack)
            ' Month patterns such as "MMM" and "MMMM" produce the month name in the current
            ' culture, so file names and date cells depend on that culture.
            Case "DateFormat"
                Dim sDateFormats(9) As String
                sDateFormats(0) = "yyyyMMdd"
                sDateFormats(1) = "yyMMdd"
                sDateFormats(2) = "ddMMyyyy"
                sDateFormats(3) = "ddMMyy"
                sDateFormats(4) = "yyMMMdd"
                sDateFormats(5) = "ddMMMyy"
                sDateFormats(6) = "yyMMMMdd"
                sDateFormats(7) = "ddMMMMyy"
                sDateFormats(8) = "yyyyMMMMdd"
                sDateFormats(9) = "ddMMMMyyyy"
                Return New System.ComponentModel.TypeConverter.StandardValuesCollection(sDateFormats)
            ' Patterns with colons lose them in file names. "tt" adds the AM/PM designator, and
            ' the patterns with a space before "tt" put a space into the file name too.
            Case "TimeFormat"
                Dim sTimeFormat(7) As String
                sTimeFormat(0) = "HHmmss"
                sTimeFormat(1) = "ssmmHH"
                sTimeFormat(2) = "HH:mm:ss"
                sTimeFormat(3) = "ss:mm:HH"
                sTimeFormat(4) = "hhmmsstt"
                sTimeFormat(5) = "ssmmhhtt"
                sTimeFormat(6) = "hh:mm:ss tt"
                sTimeFormat(7) = "ss:mm:hh tt"
                Return New System.ComponentModel.TypeConverter.StandardValuesCollection(sTimeFormat)
            ' Each string must match a Case label in SendRack character for character.
            Case "FileNameMethod"
                Dim sFileNameMethod(4) As String
                sFileNameMethod(0) = "Use Fixed Filename"
                sFileNameMethod(1) = "Use Date and Time"
                sFileNameMethod(2) = "Use Rack Name"
                sFileNameMethod(3) = "Use Rack Name with Date and Time"
                sFileNameMethod(4) = "Use Fixed Filename with Date and Time"
                Return New System.ComponentModel.TypeConverter.StandardValuesCollection(sFileNameMethod)
            ' Twenty-six letters, matching the indexes 0 to 25 produced by Asc(letter) - 65.
            Case "StartCol"
                Dim sStartCol(25) As String
                sStartCol(0) = "A"
                sStartCol(1) = "B"
                sStartCol(2) = "C"
                sStartCol(3) = "D"
                sStartCol(4) = "E"
                sStartCol(5) = "F"
                sStartCol(6) = "G"
                sStartCol(7) = "H"
                sStartCol(8) = "I"
                sStartCol(9) = "J"
                sStartCol(10) = "K"
                sStartCol(11) = "L"
                sStartCol(12) = "M"
                sStartCol(13) = "N"
                sStartCol(14) = "O"
                sStartCol(15) = "P"
                sStartCol(16) = "Q"
                sStartCol(17) = "R"
                sStartCol(18) = "S"
                sStartCol(19) = "T"
                sStartCol(20) = "U"
                sStartCol(21) = "V"
                sStartCol(22) = "W"
                sStartCol(23) = "X"
                sStartCol(24) = "Y"
                sStartCol(25) = "Z"


                Return New System.ComponentModel.TypeConverter.StandardValuesCollection(sStartCol)
            ' Rows "1" to "15". With "1", the formatted layout has no room for column headers.
            Case "StartRow"
                Dim sStartRow(14) As String
                sStartRow(0) = "1"
                sStartRow(1) = "2"
                sStartRow(2) = "3"
                sStartRow(3) = "4"
                sStartRow(4) = "5"
                sStartRow(5) = "6"
                sStartRow(6) = "7"
                sStartRow(7) = "8"
                sStartRow(8) = "9"
                sStartRow(9) = "10"
                sStartRow(10) = "11"
                sStartRow(11) = "12"
                sStartRow(12) = "13"
                sStartRow(13) = "14"
                sStartRow(14) = "15"
                Return New System.ComponentModel.TypeConverter.StandardValuesCollection(sStartRow)
            ' Same A to Z list as StartCol, for the rack name cell.
            Case "SpecifiedCol"
                Dim scolSpec(25) As String
                scolSpec(0) = "A"
                scolSpec(1) = "B"
                scolSpec(2) = "C"
                scolSpec(3) = "D"
                scolSpec(4) = "E"
                scolSpec(5) = "F"
                scolSpec(6) = "G"
                scolSpec(7) = "H"
                scolSpec(8) = "I"
                scolSpec(9) = "J"
                scolSpec(10) = "K"
                scolSpec(11) = "L"
                scolSpec(12) = "M"
                scolSpec(13) = "N"
                scolSpec(14) = "O"
                scolSpec(15) = "P"
                scolSpec(16) = "Q"
                scolSpec(17) = "R"
                scolSpec(18) = "S"
                scolSpec(19) = "T"
                scolSpec(20) = "U"
                scolSpec(21) = "V"
                scolSpec(22) = "W"
                scolSpec(23) = "X"
                scolSpec(24) = "Y"
                scolSpec(25) = "Z"
                Return New System.ComponentModel.TypeConverter.StandardValuesCollection(scolSpec)
            ' Same 1 to 15 list as StartRow. SendRack subtracts 1 to get the zero-based row.
            Case "SpecifiedRow"
                Dim srowSpec(14) As String
                srowSpec(0) = "1"
                srowSpec(1) = "2"
                srowSpec(2) = "3"
                srowSpec(3) = "4"
                srowSpec(4) = "5"
                srowSpec(5) = "6"
                srowSpec(6) = "7"
                srowSpec(7) = "8"
                srowSpec(8) = "9"
                srowSpec(9) = "10"
                srowSpec(10) = "11"
                srowSpec(11) = "12"
                srowSpec(12) = "13"
                srowSpec(13) = "14"
                srowSpec(14) = "15"
                Return New System.ComponentModel.TypeConverter.StandardValuesCollection(srowSpec)

            ' SendRack deletes the old file only for the first value; the second takes the
            ' add-worksheet path.
            Case "IfExists"
                Dim sIfExistsOptions(1) As String
                sIfExistsOptions(0) = "Overwrite Workbook"
                sIfExistsOptions(1) = "Add Worksheet to Workbook"
                Return New System.ComponentModel.TypeConverter.StandardValuesCollection(sIfExistsOptions)

            ' Properties without a case above show two "NULL" entries, and picking one sets that
            ' property to the text "NULL".
            Case Else
                Dim tStandardNull(1) As String
                tStandardNull(0) = "NULL"
                tStandardNull(1) = "NULL"
                Return New System.ComponentModel.TypeConverter.StandardValuesCollection(tStandardNull)
        End Select

    End Function

#End Region


End Class
