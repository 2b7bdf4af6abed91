''' <summary>The program version that last saved the settings.</summary>
Public Class cUpgradeInfo
    Private iMajor As Integer
    Private iMinor As Integer
    Private iMajorRevision As Integer
    Private iMinorRevision As Integer

    Public Property Major() As Integer
        Get
            Return iMajor
        End Get
        Set(ByVal value As Integer)
            iMajor = value
        End Set
    End Property

    Public Property Minor() As Integer
        Get
            Return iMinor
        End Get
        Set(ByVal value As Integer)
            iMinor = value
        End Set
    End Property

    Public Property MajorRevision() As Integer
        Get
            Return iMajorRevision
        End Get
        Set(ByVal value As Integer)
            iMajorRevision = value
        End Set
    End Property

    Public Property MinorRevision() As Integer
        Get
            Return iMinorRevision
        End Get
        Set(ByVal value As Integer)
            iMinorRevision = value
        End Set
    End Property
End Class
