' Holds the settings for exporting one scanned rack of tube codes to a database table over ODBC,
' shows them in a property grid, and performs the export. The class is also its own string type
' converter: properties tagged with it get drop-down lists from GetStandardValues, and the driver
' and DSN lists are read from the local machine registry when an instance is built. A caller sets
' RackID and RackData, calls ConnectToDB to open the shared connection, and then calls SendRack.
' SendRack writes either one insert per tube or one insert for the whole rack, and closes the
' connection when it finishes. Table and column names, date and time text, user columns and the
' location layout all come from the fields edited through the properties.
Imports Microsoft.Data.Odbc
Imports System.ComponentModel

Public Class cODBCConnection
    Inherits StringConverter

    ''' <summary>
    ''' Single connection shared by ConnectToDB, SendRack and ClearResults. ConnectToDB opens it and
    ''' SendRack's Finally closes it, so each export needs a fresh ConnectToDB call first.
    ''' </summary>
    Private Conn As New OdbcConnection
    ''' <summary>
    ''' Set through RackID and empty until the caller assigns it. Rack mode writes the rack ID
    ''' column only when this is non-empty.
    ''' </summary>
    Dim sRackID As String = String.Empty
    ''' <summary>
    ''' Tube codes indexed as (column, row): SendRack takes the first dimension's upper bound as the
    ''' highest column and the second as the highest row. It stays Nothing until RackData is
    ''' assigned; SendRack then fails on GetUpperBound and reports the error in a message box.
    ''' </summary>
    Dim sRackData(,) As String
    ''' <summary>
    ''' Custom .NET format patterns passed to Now.ToString. The "/" in the date pattern is replaced
    ''' by the current culture's date separator.
    ''' </summary>
    Dim sDateFormat As String = "MM/dd/yyyy"
    Dim sTimeFormat As String = "HH:mm:ss"
    ''' <summary>
    ''' sLeadingZero is the text actually placed before single-digit column numbers. The
    ''' UseLeadingZero setter keeps it in step with this flag, so change the flag only through that
    ''' property.
    ''' </summary>
    Dim blUseLeadingZero As Boolean = False
    Dim sLeadingZero As String = ""
    ''' <summary>
    ''' SendRack compares this by exact text. Only "Single Field" selects the one-field layout; any
    ''' other value, including an empty one, selects separate row and column fields.
    ''' </summary>
    Dim sUseSingleFieldForLocation As String = "Single Field"
    Dim sLocationFieldRow As String = "Tube_Row"
    Dim sLocationFieldCol As String = "Tube_Col"
    Dim sLocationSingleField As String = "Tube_Location"
    Dim sTubeField As String = "Tube_Code"
    Dim blClearResults As Boolean = False
    Dim sDateField As String = "Scan_Date"
    Dim sTimeField As String = "Scan_Time"
    Dim sRackIDField As String = "Rack_ID"
    Dim sUserColumn1Field As String = "Operator_Name"
    Dim sUserColumn1Value As String = "A User"
    Dim blUserColumn1Enabled As Boolean = False
    Dim sUserColumn2Field As String = "Compound_Description"
    Dim sUserColumn2Value As String = "Water"
    Dim blUserColumn2Enabled As Boolean = False
    ''' <summary>
    ''' Chooses the SendRack branch by exact match. "Tube" writes one row per tube and "Rack" writes
    ''' one row per rack; any other value writes nothing and raises no error.
    ''' </summary>
    Dim sRecordType As String = "Tube"
    Dim sServer As String = String.Empty
    Dim sDatabase As String = String.Empty
    Dim sTable As String = String.Empty
    Dim sDSN As String = String.Empty
    Dim sDriver As String = String.Empty

    Dim sLoginName As String = String.Empty
    Dim sLoginPassword As String = String.Empty
    Dim sConnectionType As String = String.Empty
    ''' <summary>
    ''' Filled by the constructor from the registry and handed to the property grid for the DSN and
    ''' Driver drop-downs. They remain Nothing if the registry key is absent or the read fails.
    ''' </summary>
    Dim sAvailableDSNs() As String
    Dim sAvailableDrivers() As String

    ''' <summary>
    ''' Input for SendRack. The array reference is stored as given, so later changes the caller
    ''' makes to its elements show up in the export.
    ''' </summary>
    WriteOnly Property RackData() As String(,)
        Set(ByVal Value As String(,))
            sRackData = Value
        End Set
    End Property

    WriteOnly Property RackID() As String
        Set(ByVal Value As String)
            sRackID = Value
        End Set
    End Property

    ''' <summary>
    ''' TypeConverterAttribute points back at this class, so the grid shows the two choices from
    ''' GetStandardValues as a drop-down.
    ''' </summary>
    <CategoryAttribute("Record Tube Details"), _
   DisplayName("Store Tube Location in:"), _
   DescriptionAttribute("Option to record the tube location in either one database field, or to record the tube location in two seperate fields (one field contains the row leter and the one field contains the column number.  Only used if the option to add a record for the whole rack is selected"), _
   TypeConverterAttribute(GetType(cODBCConnection)), _
   DefaultValueAttribute("Single Field")> _
    Property UseSingleFieldForLocation() As String
        Get
            UseSingleFieldForLocation = sUseSingleFieldForLocation
        End Get
        Set(ByVal Value As String)
            sUseSingleFieldForLocation = Value
        End Set
    End Property

    <CategoryAttribute("Record Tube Details"), _
    DisplayName("Tube Location Single Field Name"), _
    DescriptionAttribute("The database field name to which the tube location should be written.  Only used if the options to add a record for the whole rack, and to store the tube location in a single field are selected.")> _
    Property LocationSingleField() As String
        Get
            LocationSingleField = sLocationSingleField
        End Get
        Set(ByVal Value As String)
            sLocationSingleField = Value
        End Set
    End Property

    <CategoryAttribute("Record Tube Details"), _
    DisplayName("Tube Location Seperate Field Name Row"), _
    DescriptionAttribute("The database field name to which the row designation of the tube location should be written.  Only used if the options to add a record for the whole rack, and to store the tube location in seperate fields are selected.")> _
    Property LocationFieldRow() As String
        Get
            LocationFieldRow = sLocationFieldRow
        End Get
        Set(ByVal Value As String)
            sLocationFieldRow = Value
        End Set
    End Property

    <CategoryAttribute("Record Tube Details"), _
    DisplayName("Tube Location Seperate Field Name Column"), _
    DescriptionAttribute("The database field name to which the column designation of the tube location should be written.  Only used if the options to add a record for the whole rack, and to store the tube location in seperate fields are selected.")> _
    Property LocationFieldCol() As String
        Get
            LocationFieldCol = sLocationFieldCol
        End Get
        Set(ByVal Value As String)
            sLocationFieldCol = Value
        End Set
    End Property

    <CategoryAttribute("Record Tube Details"), _
    DisplayName("Tube Code Field"), _
    DescriptionAttribute("The database field name to which the tube code should be written.  Only used if the option to add a record for each tube is selected")> _
    Property TubeField() As String
        Get
            TubeField = sTubeField
        End Get
        Set(ByVal Value As String)
            sTubeField = Value
        End Set
    End Property

    <CategoryAttribute("Record Rack Details"), _
   DisplayName("Using Leading Zero in Tube Location"), _
   DescriptionAttribute("Option to include in leading zero in the tube location fields if the column value is less than 10.  i.e. Column 7 would be recorded as Column 07.")> _
    Property UseLeadingZero() As Boolean
        Get
            UseLeadingZero = blUseLeadingZero
        End Get
        Set(ByVal Value As Boolean)
            blUseLeadingZero = Value
            ' Padding applies only to columns 1 to 9 in SendRack. For example, column 7 becomes
            ' A07 when this is on and A7 when it is off; column 10 is A10 either way.
            If (Value = True) Then
                sLeadingZero = "0"
            Else
                sLeadingZero = ""
            End If
        End Set
    End Property

    <CategoryAttribute("Pilot System"), _
    DisplayName("Clear results before write"), _
    DescriptionAttribute("Option to clear the results table before writing to it.  Used with the Brimerel Pilot System")> _
    Property ClearResultsBeforeWrite() As Boolean
        Get
            ClearResultsBeforeWrite = blClearResults
        End Get
        Set(ByVal Value As Boolean)
            blClearResults = Value
        End Set
    End Property

    <CategoryAttribute("Record Method"), _
    DisplayName("Add new record for each"), _
    TypeConverterAttribute(GetType(cODBCConnection)), _
    DescriptionAttribute("Option to add a new database record either for each tube or for the whole rack"), _
    DefaultValueAttribute("Rack")> _
    Property RecordType() As String
        Get
            RecordType = sRecordType
        End Get
        Set(ByVal Value As String)
            sRecordType = Value
        End Set
    End Property

    <CategoryAttribute("Data Fields"), _
    DisplayName("User Column 1 Field Name"), _
    DescriptionAttribute("The database field name to which the User Column 1 value should be recorded")> _
    Property UserColumn1Field() As String
        Get
            UserColumn1Field = sUserColumn1Field
        End Get
        Set(ByVal Value As String)
            sUserColumn1Field = Value
        End Set
    End Property

    <CategoryAttribute("Data Fields"), _
    DisplayName("User Column 2 Field Name"), _
    DescriptionAttribute("The database field name to which the User Column 2 value should be recorded")> _
    Property UserColumn2Field() As String
        Get
            UserColumn2Field = sUserColumn2Field
        End Get
        Set(ByVal Value As String)
            sUserColumn2Field = Value
        End Set
    End Property

    <CategoryAttribute("Data Fields"), _
    DisplayName("User Column 1 Value"), _
    DescriptionAttribute("The fixed textual value which should be record in the User Column 1 field")> _
    Property UserColumn1Value() As String
        Get
            UserColumn1Value = sUserColumn1Value
        End Get
        Set(ByVal Value As String)
            sUserColumn1Value = Value
        End Set
    End Property

    <CategoryAttribute("Data Fields"), _
    DisplayName("User Column 2 Value"), _
    DescriptionAttribute("The fixed textual value which should be record in the User Column 2 field")> _
    Property UserColumn2Value() As String
        Get
            UserColumn2Value = sUserColumn2Value
        End Get
        Set(ByVal Value As String)
            sUserColumn2Value = Value
        End Set
    End Property

    <CategoryAttribute("Data Fields"), _
    DisplayName("User Column 1 Enabled"), _
    DescriptionAttribute("Option to enable / disable the use of User Column 1")> _
    Property UserColumn1Enabled() As Boolean
        Get
            UserColumn1Enabled = blUserColumn1Enabled
        End Get
        Set(ByVal Value As Boolean)
            blUserColumn1Enabled = Value
        End Set
    End Property

    <CategoryAttribute("Data Fields"), _
    DisplayName("User Column 2 Enabled"), _
    DescriptionAttribute("Option to enable / disable the use of User Column 2")> _
    Property UserColumn2Enabled() As Boolean
        Get
            UserColumn2Enabled = blUserColumn2Enabled
        End Get
        Set(ByVal Value As Boolean)
            blUserColumn2Enabled = Value
        End Set
    End Property

    <CategoryAttribute("Data Fields"), _
    DisplayName("Date Field Name"), _
    DescriptionAttribute("The database field name to which the date should be recorded")> _
    Property DateField() As String
        Get
            DateField = sDateField
        End Get
        Set(ByVal Value As String)
            sDateField = Value
        End Set
    End Property

    <CategoryAttribute("Data Fields"), _
    DisplayName("Time Field Name"), _
    DescriptionAttribute("The database field name to which the time should be recorded")> _
    Property TimeField() As String
        Get
            TimeField = sTimeField
        End Get
        Set(ByVal Value As String)
            sTimeField = Value
        End Set
    End Property

    <CategoryAttribute("Data Fields"), _
    DisplayName("Rack ID Field Name"), _
    DescriptionAttribute("The database field name to which the rack id should be recorded")> _
    Property RackIDField() As String
        Get
            RackIDField = sRackIDField
        End Get
        Set(ByVal Value As String)
            sRackIDField = Value
        End Set
    End Property

    <CategoryAttribute("Connection Details"), _
    DisplayName("Database Server"), _
    DescriptionAttribute("The database server name (if required)")> _
    Property Server() As String
        Get
            Server = sServer
        End Get
        Set(ByVal Value As String)
            sServer = Value
        End Set
    End Property

    ''' <summary>
    ''' FileNameEditor gives the grid a browse button. The chosen path goes into DBQ for the
    ''' file-based connection type and into DATABASE for the server type.
    ''' </summary>
    <CategoryAttribute("Connection Details"), _
  Editor(GetType(System.Windows.Forms.Design.FileNameEditor), GetType(System.Drawing.Design.UITypeEditor)), _
  DisplayName("Database"), _
  DescriptionAttribute("The database to connect to")> _
   Property Database() As String
        Get
            Database = sDatabase
        End Get
        Set(ByVal Value As String)
            sDatabase = Value
        End Set
    End Property

    <CategoryAttribute("Connection Details"), _
    DisplayName("Table Name"), _
    DescriptionAttribute("The table name within the database to which data is written")> _
    Property Table() As String
        Get
            Table = sTable
        End Get
        Set(ByVal Value As String)
            sTable = Value
        End Set
    End Property

    ''' <summary>
    ''' The drop-down comes from sAvailableDSNs. GetStandardValuesExclusive is not overridden, so
    ''' the grid still accepts typed values that are not in the list; the same holds for Driver.
    ''' </summary>
    <CategoryAttribute("Connection Details"), _
    DisplayName("DSN"), _
    DescriptionAttribute("The database source name (DSN) to use (if required)"), TypeConverterAttribute(GetType(cODBCConnection))> _
    Property DSN() As String
        Get
            DSN = sDSN
        End Get
        Set(ByVal Value As String)
            sDSN = Value
        End Set
    End Property

    <CategoryAttribute("Connection Details"), _
    DisplayName("Driver"), _
    DescriptionAttribute("The odbc driver to use (if required)"), TypeConverterAttribute(GetType(cODBCConnection))> _
    Property Driver() As String
        Get
            Driver = sDriver
        End Get
        Set(ByVal Value As String)
            sDriver = Value
        End Set
    End Property

    <CategoryAttribute("Connection Details"), _
    DisplayName("Database Login Name"), _
    DescriptionAttribute("The database login user name (if required)")> _
    Property LoginName() As String
        Get
            LoginName = sLoginName
        End Get
        Set(ByVal Value As String)
            sLoginName = Value
        End Set
    End Property

    <CategoryAttribute("Connection Details"), _
    DisplayName("Database Login Password"), _
    DescriptionAttribute("The database login password (if required)")> _
    Property LoginPassword() As String
        Get
            LoginPassword = sLoginPassword
        End Get
        Set(ByVal Value As String)
            sLoginPassword = Value
        End Set
    End Property

    <CategoryAttribute("Connection Details"), _
     DisplayName("Database Connection Type"), _
     DescriptionAttribute("The database connection type to use"), _
     TypeConverterAttribute(GetType(cODBCConnection)), _
     DefaultValueAttribute("MS Access")> _
    Property ConnectionType() As String
        Get
            ConnectionType = sConnectionType
        End Get
        Set(ByVal Value As String)
            sConnectionType = Value
        End Set
    End Property

    ''' <summary>
    ''' Returning True makes every property tagged with this converter show a drop-down.
    ''' </summary>
    Public Overrides Function GetStandardValuesSupported(ByVal context As ITypeDescriptorContext) As Boolean
        Return True
    End Function

    ''' <summary>
    ''' The grid passes a context whose PropertyDescriptor names the property being edited, and that
    ''' name picks the list. A tagged property without its own case gets two "NULL" entries.
    ''' </summary>
    Public Overloads Overrides Function GetStandardValues(ByVal context As ITypeDescriptorContext) As TypeConverter.StandardValuesCollection
        Select Case context.PropertyDescriptor.Name
            Case "Driver"
                Return New TypeConverter.StandardValuesCollection(sAvailableDrivers)
            Case "DSN"
                Return New TypeConverter.StandardValuesCollection(sAvailableDSNs)
            Case "UseSingleFieldForLocation"
                Return New TypeConverter.StandardValuesCollection(New String() {"Single Field", "Seperate Fields"})
            Case "RecordType"
                Return New TypeConverter.StandardValuesCollection(New String() {"Rack", "Tube"})
            Case "ConnectionType"
                Return New TypeConverter.StandardValuesCollection(New String() {"MS Access", "SQL Server", "DSN", "Oracle"})
            Case Else
                Return New TypeConverter.StandardValuesCollection(New String() {"NULL", "NULL"})
        End Select
    End Function

    ''' <summary>
    ''' Installed driver names are read as the subkey names under the machine-wide ODBCINST.INI key.
    ''' On a missing key the array is left as it was. On an exception the error is only traced, so
    ''' the constructor does not fail because of this read.
    ''' </summary>
    Private Sub GetAvailableODBCDrivers()
        Try
            Dim key As Microsoft.Win32.RegistryKey
            key = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\ODBC\ODBCINST.INI")
            If Not (key Is Nothing) Then
                sAvailableDrivers = key.GetSubKeyNames()
                key = Nothing
                GC.Collect()
            End If
        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodBase.GetCurrentMethod.Name & Now.ToString & " Error is: " & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' DSN names are the value names under the machine-wide ODBC Data Sources key, so only
    ''' system-level data sources are listed; per-user ones are not read.
    ''' </summary>
    Private Sub GetAvailableODBCDSNs()
        Try
            Dim key As Microsoft.Win32.RegistryKey
            key = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\ODBC\ODBC.INI\ODBC Data Sources")
            If Not (key Is Nothing) Then
                sAvailableDSNs = key.GetValueNames()
                key = Nothing
                GC.Collect()
            End If
        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodBase.GetCurrentMethod.Name & Now.ToString & " Error is: " & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' An instance created as a type converter also runs these reads. GetStandardValues uses the
    ''' converter instance's own arrays, which is how the drop-downs get their lists.
    ''' </summary>
    Public Sub New()
        GetAvailableODBCDrivers()
        GetAvailableODBCDSNs()
    End Sub

    ''' <summary>
    ''' Builds a connection string from the current settings and opens Conn, returning True only
    ''' after Open succeeds. The DataException branch never assigns the result, so VB's default
    ''' False comes back there too. Failures are traced and shown to the user together with the
    ''' connection string.
    ''' </summary>
    Public Function ConnectToDB() As Boolean
        Dim sConnectionString As String = Nothing
        Try

            ' With an empty or unknown connection type, sConnectionString stays Nothing and the
            ' Open below fails.
            Select Case sConnectionType
                Case "SQL Server"
                    ' Each key is written even when its setting is empty; with no login set, for
                    ' example, the string contains UID=;PWD=.
                    sConnectionString = "DRIVER=" & sDriver & ";SERVER=" & sServer & ";UID=" & sLoginName & ";PWD=" & sLoginPassword & ";DATABASE=" & sDatabase & ";"
                Case "MS Access"
                    ' DBQ carries the file path chosen through the Database property.
                    sConnectionString = "Driver=" & sDriver & ";DBQ=" & sDatabase & ";UID=" & sLoginName & ";PWD=" & sLoginPassword
                Case "Oracle"
                    ' This form has no database key, so the server setting alone selects the
                    ' target.
                    sConnectionString = "DRIVER=" & sDriver & ";SERVER=" & sServer & ";UID=" & sLoginName & ";PWD=" & sLoginPassword
                Case "DSN"
                    ' With DSN set to Lab and login u, this gives dsn=Lab;uid=u;pwd= followed by
                    ' the password and a semicolon.
                    sConnectionString = "dsn=" & sDSN & ";uid=" & sLoginName & ";pwd=" & sLoginPassword & ";"
            End Select

        Catch ex As Exception
            'just drop through to the next exception.  If there is not connection string, this will fail when connecting
        End Try

        Try
            ' Conn must be closed here, because ADO.NET refuses a new ConnectionString on an open
            ' connection. SendRack's Finally normally ensures this.
            Conn.ConnectionString = sConnectionString

            Conn.Open()
            ConnectToDB = True

        Catch ex As DataException
            Trace.TraceError(System.Reflection.MethodBase.GetCurrentMethod.Name & Now.ToString & " Error is: " & ex.ToString)
            MessageBox.Show(ex.Message & " The connection string is: " & sConnectionString, "ODBC Connection Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodBase.GetCurrentMethod.Name & Now.ToString & " Error is: " & ex.ToString)
            MessageBox.Show(ex.Message & " The connection string is: " & sConnectionString, "ODBC Connection Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ConnectToDB = False
        End Try
    End Function

    ''' <summary>
    ''' Writes sRackData to sTable over the connection ConnectToDB opened, in the layout chosen by
    ''' sRecordType. Errors are traced and shown in a message box but not rethrown, so the method
    ''' returns normally either way. The Finally closes Conn in every case, so the next export must
    ''' reconnect.
    ''' </summary>
    Public Sub SendRack()
        Try

            Dim sSQLString, sColumnString, sValueString, sRowString, sTempString As String
            Dim iHighRow, iHighCol, iRow, iCol, iScanNum As Integer
            Dim oCommand As OdbcCommand


            Select Case sRecordType

                Case "Tube"

                    ' Clearing runs on the same connection before any insert. If it fails, the
                    ' exception skips all the inserts.
                    If blClearResults Then
                        ClearResults()
                    End If

                    ' sColumnString holds the column-name list and sValueString holds the values
                    ' that start with ") VALUES (". The fixed fields are built once here and
                    ' reused for every tube. All tubes of one call therefore share the same date
                    ' and time.
                    sColumnString = "INSERT INTO " & sTable & " ("
                    sValueString = ") VALUES ("
                    ' An empty field name leaves the date out of both the column list and the
                    ' value list; the same check guards the time.
                    If sDateField.Length > 0 Then
                        sColumnString &= sDateField & ","
                        sValueString &= "'" & Now.ToString(sDateFormat) & "',"
                    End If
                    If sTimeField.Length > 0 Then
                        sColumnString &= sTimeField & ","
                        sValueString &= "'" & Now.ToString(sTimeFormat) & "',"
                    End If
                    If blUserColumn1Enabled Then
                        sColumnString &= sUserColumn1Field & ","
                        sValueString &= "'" & EscapeSql(sUserColumn1Value) & "',"
                    End If
                    If blUserColumn2Enabled Then
                        sColumnString &= sUserColumn2Field & ","
                        sValueString &= "'" & EscapeSql(sUserColumn2Value) & "',"
                    End If
                    ' Tube mode adds the rack ID whenever the field name is set. It writes an
                    ' empty string if RackID was never assigned.
                    If sRackIDField <> "" Then
                        sColumnString &= sRackIDField & ","
                        sValueString &= "'" & EscapeSql(sRackID) & "',"
                    End If

                    iScanNum = 0
                    ' One command object is reused; only its CommandText changes from tube to
                    ' tube.
                    oCommand = New OdbcCommand
                    oCommand.Connection = Conn

                    ' These are upper bounds, not lengths: a 12-by-8 rack gives iHighCol 11 and
                    ' iHighRow 7.
                    iHighCol = sRackData.GetUpperBound(0)
                    iHighRow = sRackData.GetUpperBound(1)
                    For iCol = 0 To iHighCol
                        'scanned columns go lowest to highest down series of rows
                        For iRow = 0 To iHighRow
                            ' The row letter comes from iRow (0 gives A and 7 gives H, via Chr(65
                            ' + iRow)). The code is read from the reversed second index iHighRow -
                            ' iRow, so with iHighRow 7, row A reads sRackData(iCol, 7) and row H
                            ' reads sRackData(iCol, 0).
                            If sUseSingleFieldForLocation = "Single Field" Then
                                sRowString = sLocationSingleField & "," & sTubeField & ","
                                ' iCol below 9 means column numbers 1 to 9, the only ones that get
                                ' sLeadingZero.
                                If iCol < 9 Then
                                    ' Example: iRow 1, iCol 2, leading zero on and code XY give
                                    ' 'B03','XY', with a trailing comma.
                                    sTempString = "'" & Chr(iRow + 65) & sLeadingZero & (iCol + 1).ToString & "','" & EscapeSql(sRackData(iCol, iHighRow - iRow)) & "',"
                                Else
                                    sTempString = "'" & Chr(iRow + 65) & (iCol + 1).ToString & "','" & EscapeSql(sRackData(iCol, iHighRow - iRow)) & "',"
                                End If
                            Else
                                sRowString = sLocationFieldRow & "," & sLocationFieldCol & "," & sTubeField & ","
                                If iCol < 9 Then
                                    ' With the same inputs the separate-field form gives
                                    ' 'B','03','XY', with a trailing comma.
                                    sTempString = "'" & Chr(iRow + 65) & "','" & sLeadingZero & (iCol + 1).ToString & "','" & EscapeSql(sRackData(iCol, iHighRow - iRow)) & "',"
                                Else
                                    sTempString = "'" & Chr(iRow + 65) & "','" & (iCol + 1).ToString & "','" & EscapeSql(sRackData(iCol, iHighRow - iRow)) & "',"
                                End If
                            End If

                            iScanNum += 1

                            ' Both pieces were built with a trailing comma. Dropping it and
                            ' closing the values with ")" yields, for example, INSERT INTO T
                            ' (Scan_Date,Rack_ID,Tube_Location,Tube_Code) VALUES
                            ' ('...','R1','B03','XY').
                            sRowString = sRowString.Substring(0, sRowString.Length - 1)
                            sTempString = sTempString.Substring(0, sTempString.Length - 1) & ")"

                            sSQLString = sColumnString & sRowString & sValueString & sTempString

                            oCommand.CommandText = sSQLString
                            ' Each tube is its own statement with no transaction, so an error
                            ' part-way through leaves the earlier tubes written.
                            oCommand.ExecuteNonQuery()
                        Next
                    Next

                ' Writes one row for the whole rack, so the table needs a column named after every
                ' position. The rack ID is added only when sRackID is non-empty.
                Case "Rack"

                    sColumnString = "INSERT INTO " & sTable & " ("
                    sValueString = ") VALUES ("
                    If sDateField.Length > 0 Then
                        sColumnString &= sDateField & ","
                        sValueString &= "'" & Now.ToString(sDateFormat) & "',"
                    End If
                    If sTimeField.Length > 0 Then
                        sColumnString &= sTimeField & ","
                        sValueString &= "'" & Now.ToString(sTimeFormat) & "',"
                    End If
                    If blUserColumn1Enabled Then
                        sColumnString &= sUserColumn1Field & ","
                        sValueString &= "'" & EscapeSql(sUserColumn1Value) & "',"
                    End If
                    If blUserColumn2Enabled Then
                        sColumnString &= sUserColumn2Field & ","
                        sValueString &= "'" & EscapeSql(sUserColumn2Value) & "',"
                    End If
                    If sRackID <> "" Then
                        sColumnString &= sRackIDField & ","
                        sValueString &= "'" & EscapeSql(sRackID) & "',"
                    End If

                    iHighCol = sRackData.GetUpperBound(0)
                    iHighRow = sRackData.GetUpperBound(1)

                    sRowString = ""
                    sTempString = ""

                    ' Position column names go column by column, rows from A upward:
                    ' A01,B01,...,H01,A02 for an 8-row rack with leading zero on. An 8-by-12 rack
                    ' adds 96 position columns after the fixed ones.
                    For iCol = 0 To iHighCol
                        For iRow = 0 To iHighRow
                            If iCol < 9 Then
                                sRowString = sRowString & Chr(iRow + 65) & sLeadingZero & (iCol + 1).ToString & ","
                            Else
                                sRowString = sRowString & Chr(iRow + 65) & (iCol + 1).ToString & ","
                            End If
                        Next
                    Next
                    ' Trims the last comma. An array with no elements leaves the string empty, and
                    ' Substring then throws into the Catch.
                    sRowString = sRowString.Substring(0, sRowString.Length - 1)
                    sColumnString = sColumnString & sRowString

                    ' Values are walked in the same order as the names above, with the same
                    ' reversed row index, so the nth value lands in the nth position column.
                    For iCol = 0 To iHighCol
                        For iRow = 0 To iHighRow
                            sTempString = sTempString & "'" & EscapeSql(sRackData(iCol, iHighRow - iRow)) & "',"
                        Next
                    Next
                    sTempString = sTempString.Substring(0, sTempString.Length - 1)
                    ' The VALUES text already ends with the fixed fields' trailing comma, so the
                    ' position values follow it directly.
                    sValueString = sValueString & sTempString & ")"

                    sSQLString = sColumnString & sValueString

                    oCommand = New OdbcCommand
                    oCommand.Connection = Conn
                    oCommand.CommandText = sSQLString
                    oCommand.ExecuteNonQuery()
            End Select

        Catch ex As OdbcException
            MessageBox.Show(ex.Message, "ODBC Export Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Trace.TraceError(System.Reflection.MethodBase.GetCurrentMethod.Name & Now.ToString & " Error is: " & ex.ToString)
        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodBase.GetCurrentMethod.Name & Now.ToString & " Error is: " & ex.ToString)
            MessageBox.Show(ex.Message, "ODBC Export Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' Runs after success and failure alike. A failure on Close is swallowed so it cannot
            ' replace the error already reported.
            If Not Conn Is Nothing AndAlso Conn.State <> ConnectionState.Closed Then
                Try
                    Conn.Close()
                Catch ex As Exception
                End Try

            End If
        End Try

    End Sub

    ''' <summary>
    ''' Deletes every row in the fixed table Results, whatever Table is set to. It expects Conn to
    ''' be open, which holds because it is called only from SendRack's tube branch.
    ''' </summary>
    Private Sub ClearResults()
        Dim oCommand As OdbcCommand
        Dim sSQLString As String
        sSQLString = "Delete * FROM Results"
        oCommand = New OdbcCommand
        oCommand.Connection = Conn
        oCommand.CommandText = sSQLString
        oCommand.ExecuteNonQuery()
    End Sub

    ''' <summary>
    ''' Doubles each single quote so a value can sit inside the quoted literals SendRack builds; for
    ''' example, it's becomes it''s. Nothing becomes an empty literal. Only values pass through
    ''' here; table and field names are inserted as typed.
    ''' </summary>
    Private Function EscapeSql(ByVal sValue As String) As String
        If sValue Is Nothing Then Return String.Empty
        Return sValue.Replace("'", "''")
    End Function

End Class
