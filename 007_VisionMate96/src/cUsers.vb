Imports System.IO

''' <summary>
''' The users who may log in: name, password and level (True = admin), in the order the login
''' list shows them. Kept in the program's data folder; with no stored users there is one,
''' "admin" with password "admin", so that somebody can log in and add the others.
''' </summary>
Public Class cUsers

    Public Class cUser
        Public Name As String
        Public Password As String
        Public Admin As Boolean
    End Class

    Private aUsers As New List(Of cUser)

    Private ReadOnly Property sUsersFile() As String
        Get
            Return sApplicationFolder & "\Users.xml"
        End Get
    End Property

    Public Sub New()
        Dim oFile As New FileInfo(sUsersFile)
        If oFile.Exists Then
            Using reader As FileStream = oFile.OpenRead()
                aUsers = CType(New Xml.Serialization.XmlSerializer(GetType(List(Of cUser))).Deserialize(reader), List(Of cUser))
            End Using
        Else
            Add("admin", "admin", True)
        End If
    End Sub

    Public ReadOnly Property Count() As Integer
        Get
            Return aUsers.Count
        End Get
    End Property

    Public ReadOnly Property sUserName(ByVal iIndex As Integer) As String
        Get
            Return aUsers(iIndex).Name
        End Get
    End Property

    Public Property sPassword(ByVal iIndex As Integer) As String
        Get
            Return aUsers(iIndex).Password
        End Get
        Set(ByVal value As String)
            aUsers(iIndex).Password = value
        End Set
    End Property

    Public Property blLevel(ByVal iIndex As Integer) As Boolean
        Get
            Return aUsers(iIndex).Admin
        End Get
        Set(ByVal value As Boolean)
            aUsers(iIndex).Admin = value
        End Set
    End Property

    Public Sub Add(ByVal sName As String, ByVal sUserPassword As String, ByVal blAdmin As Boolean)
        aUsers.Add(New cUser With {.Name = sName, .Password = sUserPassword, .Admin = blAdmin})
    End Sub

    Public Sub Remove(ByVal iIndex As Integer)
        aUsers.RemoveAt(iIndex)
    End Sub

    Public Sub Save()
        CreateFolder(sApplicationFolder)
        Using writer As New StreamWriter(sUsersFile, False)
            Call New Xml.Serialization.XmlSerializer(GetType(List(Of cUser))).Serialize(writer, aUsers)
        End Using
    End Sub

End Class
