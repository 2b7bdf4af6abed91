Imports System.IO
Imports System.Xml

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

    Private Function Load(ByVal sAppName As String) As XmlDocument
        Dim oDoc As New XmlDocument
        If File.Exists(FileName(sAppName)) Then
            oDoc.Load(FileName(sAppName))
        Else
            oDoc.AppendChild(oDoc.CreateElement("Settings"))
        End If
        Return oDoc
    End Function

    Public Sub SaveSetting(ByVal sAppName As String, ByVal sSection As String, ByVal sKey As String, ByVal oValue As Object)
        Dim oDoc As XmlDocument = Load(sAppName)
        Dim oSection As XmlElement = CType(oDoc.DocumentElement.SelectSingleNode(sSection), XmlElement)
        If oSection Is Nothing Then oSection = CType(oDoc.DocumentElement.AppendChild(oDoc.CreateElement(sSection)), XmlElement)
        Dim oKey As XmlElement = CType(oSection.SelectSingleNode(sKey), XmlElement)
        If oKey Is Nothing Then oKey = CType(oSection.AppendChild(oDoc.CreateElement(sKey)), XmlElement)
        oKey.InnerText = If(oValue Is Nothing, String.Empty, oValue.ToString)
        If blCreateFolder Then CreateFolder(LocalAppDataPath(False))
        oDoc.Save(FileName(sAppName))
    End Sub

    ''' <summary>The stored value converted to the default's type, or the default when the key is missing.</summary>
    Public Function GetSetting(ByVal sAppName As String, ByVal sSection As String, ByVal sKey As String, ByVal oDefault As Object) As Object
        Dim oKey As XmlNode = Load(sAppName).DocumentElement.SelectSingleNode(sSection & "/" & sKey)
        If oKey Is Nothing Then Return oDefault
        Try
            Return Convert.ChangeType(oKey.InnerText, oDefault.GetType)
        Catch ex As Exception
            Return oDefault
        End Try
    End Function
End Class
