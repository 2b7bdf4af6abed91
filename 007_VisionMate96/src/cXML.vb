Imports System.ComponentModel
Imports System.IO

''' <summary>
''' Exports a rack as an XML DataSet: one Tube row per occupied position (date, time, rack ID,
''' location, code), written with its schema to &lt;Directory&gt;\&lt;prefix&gt;&lt;rack ID&gt;.xml.
''' </summary>
Public Class cXML
    Private sDirectory As String = "C:\VisionMate Results"
    Private sFileNamePrefix As String = String.Empty
    Private sRackID As String = String.Empty
    Private sRackData(,) As String

    <Category("File Format"), _
     Editor(GetType(System.Windows.Forms.Design.FolderNameEditor), GetType(System.Drawing.Design.UITypeEditor)), _
     Description("Directory in which to store the XML file")> _
    Public Property Directory() As String
        Get
            Return sDirectory
        End Get
        Set(ByVal Value As String)
            sDirectory = Value
        End Set
    End Property

    <Category("File Format"), Description("Text put before the rack ID in the file name")> _
    Public Property FileNamePrefix() As String
        Get
            Return sFileNamePrefix
        End Get
        Set(ByVal Value As String)
            sFileNamePrefix = Value
        End Set
    End Property

    Public WriteOnly Property RackID() As String
        Set(ByVal Value As String)
            sRackID = Value
        End Set
    End Property

    ''' <summary>Indexed (column, row) with row 0 the bottom row, as the scan leaves it.</summary>
    Public WriteOnly Property RackData() As String(,)
        Set(ByVal Value As String(,))
            sRackData = Value
        End Set
    End Property

    ''' <summary>The file the rack was written to.</summary>
    Public Function SendRack() As String
        Dim oSet As New DataSet("Rack")
        Dim oTable As DataTable = oSet.Tables.Add("Tube")
        For Each sColumn As String In New String() {"Scan_Date", "Scan_Time", "Rack_ID", "Tube_Location", "Tube_Code"}
            oTable.Columns.Add(sColumn, GetType(String))
        Next
        Dim iMaxRow As Integer = sRackData.GetUpperBound(1)
        For iCol As Integer = 0 To sRackData.GetUpperBound(0)
            For iRow As Integer = 0 To iMaxRow
                Dim sCode As String = sRackData(iCol, iMaxRow - iRow)
                If sCode <> "Empty" Then
                    oTable.Rows.Add(Now.ToString("ddMMyyyy"), Now.ToString("HH:mm:ss"), sRackID, Chr(65 + iRow) & (iCol + 1).ToString("00"), sCode)
                End If
            Next
        Next
        CreateFolder(sDirectory)
        Dim sFile As String = sDirectory.TrimEnd("\"c) & "\" & (sFileNamePrefix & sRackID).Replace(":", String.Empty) & ".xml"
        oSet.WriteXml(sFile, XmlWriteMode.WriteSchema)
        Return sFile
    End Function
End Class
