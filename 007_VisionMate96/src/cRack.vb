''' <summary>
''' Holds rack layout settings, namely the code, column, row and expected tube counts, together with
''' the chosen manufacturer name. Setting Manufacturer clears all five manufacturer flags and then
''' sets only the one matching the name, so at most one flag is True, and the read-only properties
''' expose these flags.
''' </summary>
Public Class cRack
#Region "Class Variables"
    ''' <summary>
    ''' Defaults describe a 96-position rack of 8 rows by 12 columns; the counts are independent
    ''' fields, and nothing here keeps NumOfCodes equal to rows times columns.
    ''' </summary>
    Private iNumOfCodes As Integer = 96
    Private iNumOfColumns As Integer = 12
    Private iNumOfRows As Integer = 8
    Private iExpectedTubes As Integer = 96
    ''' <summary>
    ''' This default is not passed through the Manufacturer setter, so Matrix reads False until
    ''' Manufacturer is assigned.
    ''' </summary>
    Private sManufacturer As String = "Matrix"
    Private blNunc As Boolean = False
    Private blAbgene As Boolean = False
    Private blMatrix As Boolean = False
    Private blOther As Boolean = False
    Private blRemp As Boolean = False
#End Region

#Region "Accessor Methods"
    Property NumOfCodes() As Integer
        Get
            Return iNumOfCodes
        End Get
        Set(ByVal value As Integer)
            iNumOfCodes = value
        End Set
    End Property
    Property NumOfColumns() As Integer
        Get
            Return iNumOfColumns
        End Get
        Set(ByVal value As Integer)
            iNumOfColumns = value
        End Set
    End Property
    Property NumOfRows() As Integer
        Get
            Return iNumOfRows
        End Get
        Set(ByVal value As Integer)
            iNumOfRows = value
        End Set
    End Property
    Property ExpectedTubes() As Integer
        Get
            Return iExpectedTubes
        End Get
        Set(ByVal value As Integer)
            iExpectedTubes = value
        End Set
    End Property
    Property Manufacturer() As String
        Get
            Return sManufacturer
        End Get
        Set(ByVal value As String)
            sManufacturer = value
            ' Clearing first means that switching from one name to another never leaves two flags
            ' set.
            ResetManufacturers()
            ' A name that matches none of the five cases leaves every flag False while the name
            ' itself is still stored.
            Select Case sManufacturer
                Case "Abgene"
                    blAbgene = True
                Case "Matrix"
                    blMatrix = True
                Case "Remp"
                    blRemp = True
                Case "Other"
                    blOther = True
                Case "Nunc"
                    blNunc = True
            End Select
        End Set
    End Property
    ReadOnly Property Abgene() As Boolean
        Get
            Return blAbgene
        End Get
    End Property
    ReadOnly Property Matrix() As Boolean
        Get
            Return blMatrix
        End Get
    End Property
    ReadOnly Property Nunc() As Boolean
        Get
            Return blNunc
        End Get
    End Property
    ReadOnly Property Remp() As Boolean
        Get
            Return blRemp
        End Get
    End Property
    ReadOnly Property Other() As Boolean
        Get
            Return blOther
        End Get
    End Property
#End Region

#Region "Private Subs and Function"
    Private Sub ResetManufacturers()
        blAbgene = False
        blMatrix = False
        blNunc = False
        blOther = False
        blRemp = False
    End Sub
#End Region

End Class
