' Queries Windows Management Instrumentation for plug-and-play devices, system properties and
' installed products, and reads version data from files. GetDeviceManagerDevices builds a
' two-column table of device names and statuses and stores it through PNPEntity. GetDevicePresent
' and both GetDeviceEnabled overloads only read that table, so it must be filled first; before
' that, the lookups fail inside their Try blocks and return their sentinels. The other methods run
' their own queries and share no state. Failures come back as sentinel values rather than
' exceptions.
Imports System.IO
Imports System.Management
Public Class cDevices

    ''' <summary>
    ''' Each row is one device: column 0 holds its name and column 1 its status text.
    ''' </summary>
    Dim sDevices(,) As String
    Public Property PNPEntity() As String(,)
        Get
            Return sDevices
        End Get
        Set(ByVal Value As String(,))
            sDevices = Value
        End Set
    End Property
    Public Function GetDeviceManagerDevices() As Boolean

        Dim iCounter As Integer
        Try

            Dim oSearcher As New Management.ManagementObjectSearcher("Select * from Win32_PNPEntity")
            Dim oOC As ManagementObjectCollection = oSearcher.Get
            ' Rows are sized from the query count, but a device whose read throws does not advance
            ' iCounter, so unused rows can stay Nothing at the end of the table.
            Dim sInfo(oOC.Count - 1, 1) As String

            iCounter = 0
            For Each oDeviceController As Management.ManagementObject In oOC
                Try
                    sInfo(iCounter, 0) = CType(oDeviceController.Item("Name"), String)
                    sInfo(iCounter, 1) = CType(oDeviceController.Item("Status"), String)
                    iCounter = iCounter + 1
                Catch ex As Exception

                End Try
            Next
            ' The stored table is replaced only after the whole query succeeds, so an outer
            ' failure leaves the previous table in place.
            PNPEntity = sInfo
            Return True
        Catch ex As Exception
            Return False
        End Try


    End Function
    Public Function GetDevicePresent(ByVal sDeviceName As String) As Integer

        Try
            For ii As Integer = 0 To sDevices.GetUpperBound(0)
                If Not sDevices(ii, 0) Is Nothing Then
                    ' InStr does a substring match and the first hit wins, so "USB" matches a row
                    ' named "USB Root Hub". An empty name matches the first non-Nothing row,
                    ' because InStr returns 1 for an empty search string.
                    If InStr(sDevices(ii, 0), sDeviceName) <> 0 Then
                        Return ii
                    End If
                End If

            Next
            Return -1

        Catch ex As Exception
            Return -1
        End Try


    End Function
    ''' <summary>
    ''' An out-of-range index is caught and yields Nothing, while the name overload below returns
    ''' text instead.
    ''' </summary>
    Public Function GetDeviceEnabled(ByVal iDeviceIndex As Integer) As String

        Try

            Return sDevices(iDeviceIndex, 1)

        Catch ex As Exception
            Return Nothing
        End Try


    End Function
    Public Function GetDeviceEnabled(ByVal sDeviceName As String) As String

        Try
            Dim iDevice As Integer = GetDevicePresent(sDeviceName)
            If iDevice >= 0 Then
                Return sDevices(iDevice, 1)
            Else
                Return "No Status Available"
            End If
        Catch ex As Exception
            Return "No Status Available"
        End Try


    End Function

    Public Function GetSystemProperty(ByVal sSubEntry As String, ByVal sSection As String) As String
        Try
            ' Only letters, digits and underscores may reach the class name, so "OperatingSystem"
            ' becomes Win32_OperatingSystem.
            If Not System.Text.RegularExpressions.Regex.IsMatch(sSection, "^[A-Za-z0-9_]+$") Then
                Return "Not Available"
            End If
            Dim oSearcher As New Management.ManagementObjectSearcher("Select * from Win32_" + sSection)
            Dim oOC As ManagementObjectCollection = oSearcher.Get
            Dim sReturn As String = "Not Available"
            ' Every instance is scanned, so the last one with a non-Nothing value decides the
            ' result. An unknown property name throws, and the Catch turns that into "Not
            ' Available".
            For Each oItem As Management.ManagementObject In oOC
                If Not oItem.Item(sSubEntry) Is Nothing Then
                    sReturn = oItem.Item(sSubEntry)
                End If
            Next
            Return sReturn
        Catch ex As Exception
            Return "Not Available"
        End Try

    End Function
    Public Function GetProducts(ByVal sProductName As String) As String
        Try
            Dim oSearcher As New Management.ManagementObjectSearcher("Select * from Win32_Product")
            Dim oOC As ManagementObjectCollection = oSearcher.Get
            Dim sReturn As String = "Not Available"
            For Each oItem As Management.ManagementObject In oOC
                Console.WriteLine("Caption " & oItem.Item("Caption"))
                ' This is a substring match on Caption, and the loop stops at the first hit; each
                ' caption checked before the hit is written to the console.
                If InStr(oItem.Item("Caption"), sProductName) <> 0 Then
                    Console.WriteLine(oItem.Item("Caption"))
                    sReturn = oItem.Item("Version")
                    Exit For
                End If
            Next
            Return sReturn
        Catch ex As Exception
            Return "Not Available"
        End Try

    End Function
    Public Function GetFileVersion(ByVal sPath As String) As String

        Try
            Dim fi As IO.FileInfo

            fi = New IO.FileInfo(sPath)
            ' A missing file gives its own message; any other failure returns the exception's
            ' message in place of a version.
            If fi.Exists = False Then
                Return "File Not Found"
            End If
            Dim oFSVI As System.Diagnostics.FileVersionInfo = System.Diagnostics.FileVersionInfo.GetVersionInfo(sPath)

            Return oFSVI.FileVersion


        Catch ex As Exception
            Return ex.Message
        End Try


    End Function
End Class
