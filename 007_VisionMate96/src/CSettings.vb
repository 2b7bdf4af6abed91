Imports System.IO
Imports System.Xml.Linq

''' <summary>
''' Settings kept as XML, one file per application name (&lt;name&gt;.xml in LocalAppDataPath),
''' holding sections of keys and values, like the registry's application settings.
''' </summary>
Public Class CSettings
    Private ReadOnly blCreateFolder As Boolean

    ''' <summary>blCreateFolder creates the settings folder when a setting is saved.</summary>
    Public Sub New(ByVal blCreateFolder As Boolean)
        Me.blCreateFolder = blCreateFolder
    End Sub

    Private Function FileName(ByVal sAppName As String) As String
        Return LocalAppDataPath(False) & "\" & sAppName & ".xml"
    End Function

    Private Function Load(ByVal sAppName As String) As XDocument
        If File.Exists(FileName(sAppName)) Then
            Using reader As Stream = File.OpenRead(FileName(sAppName))
                Return XDocument.Load(reader)
            End Using
        End If
        Return New XDocument(New XElement("Settings"))
    End Function

    Private Shared Function Child(ByVal oParent As XElement, ByVal sTag As String, ByVal sName As String) As XElement
        Return oParent.Elements(sTag).FirstOrDefault(Function(x) CStr(x.Attribute("Name")) = sName)
    End Function

    Public Sub SaveSetting(ByVal sAppName As String, ByVal sSection As String, ByVal sKey As String, ByVal oValue As Object)
        Dim oDoc As XDocument = Load(sAppName)
        Dim oSection As XElement = Child(oDoc.Root, "Section", sSection)
        If oSection Is Nothing Then
            oSection = New XElement("Section", New XAttribute("Name", sSection))
            oDoc.Root.Add(oSection)
        End If
        Dim oKey As XElement = Child(oSection, "Key", sKey)
        If oKey Is Nothing Then
            oKey = New XElement("Key", New XAttribute("Name", sKey))
            oSection.Add(oKey)
        End If
        oKey.Value = If(oValue Is Nothing, String.Empty, oValue.ToString)
        If blCreateFolder Then CreateFolder(LocalAppDataPath(False))
        Using writer As Stream = File.Create(FileName(sAppName))
            oDoc.Save(writer)
        End Using
    End Sub

    ''' <summary>The stored value converted to the default's type, or the default when the key is missing.</summary>
    Public Function GetSetting(ByVal sAppName As String, ByVal sSection As String, ByVal sKey As String, ByVal oDefault As Object) As Object
        Dim oSection As XElement = Child(Load(sAppName).Root, "Section", sSection)
        Dim oKey As XElement = If(oSection Is Nothing, Nothing, Child(oSection, "Key", sKey))
        If oKey Is Nothing Then Return oDefault
        Try
            Return Convert.ChangeType(oKey.Value, oDefault.GetType)
        Catch ex As Exception
            Return oDefault
        End Try
    End Function
End Class
