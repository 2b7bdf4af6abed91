Imports System.ComponentModel
Imports SteribarDecoder
''' <summary>
''' Handles results for linear barcodes. It keeps the type, subtype and text of the most recent code
''' and reports them once the decoder signals a successful result.
''' </summary>
Public Class c1DCallback
    Implements SteribarDecoder.ISteribarDecoderCallback2
    ''' <summary>
    ''' These values keep whatever the decoder last set. They are not cleared between codes, so the
    ''' event uses the latest values received.
    ''' </summary>
    Private i1DType As Integer = -1
    Private i1DSubType As Integer = -1
    Private sCode As String = String.Empty


    ''' <summary>
    ''' iCodeSubType is -1 if no subtype has been set since this object was created.
    ''' </summary>
    Public Event NewCode(ByVal sCodeString As String, ByVal iCodeSubType As Integer)

#Region "Implemented subs (unused)"
    ''' <summary>
    ''' Members of the older ISteribarDecoderCallback interface are no-ops. Only the
    ''' ISteribarDecoderCallback2 members store state.
    ''' </summary>
    Public Sub SetCode(ByVal bstrCode As String) Implements SteribarDecoder.ISteribarDecoderCallback.SetCode

    End Sub

    Public Sub SetCodeDimension(ByVal iX As Integer, ByVal iY As Integer) Implements SteribarDecoder.ISteribarDecoderCallback.SetCodeDimension

    End Sub

    Public Sub SetCodeRectangle(ByVal iX1 As Integer, ByVal iY1 As Integer, ByVal iX2 As Integer, ByVal iY2 As Integer, ByVal iX3 As Integer, ByVal iY3 As Integer, ByVal iX4 As Integer, ByVal iY4 As Integer) Implements SteribarDecoder.ISteribarDecoderCallback.SetCodeRectangle

    End Sub

    Public Sub SetCodeSubType(ByVal iSubType As Integer) Implements SteribarDecoder.ISteribarDecoderCallback.SetCodeSubType

    End Sub

    Public Sub SetCodeType(ByVal iType As Integer) Implements SteribarDecoder.ISteribarDecoderCallback.SetCodeType

    End Sub

    Public Sub SetDecodingTime(ByVal iTime As Integer) Implements SteribarDecoder.ISteribarDecoderCallback.SetDecodingTime

    End Sub

    Public Sub SetGridPosition(ByVal iX As Integer, ByVal iY As Integer) Implements SteribarDecoder.ISteribarDecoderCallback.SetGridPosition

    End Sub

    Public Sub SetNumOfCodes(ByVal iFramenumber As Integer, ByVal iNumOfCodes As Integer) Implements SteribarDecoder.ISteribarDecoderCallback.SetNumOfCodes

    End Sub

    Public Sub SetNumOfReedSolomons(ByVal iNumOfReedSolomons As Integer) Implements SteribarDecoder.ISteribarDecoderCallback.SetNumOfReedSolomons

    End Sub

    Public Sub SetPatternQuality(ByVal iQuality As Integer) Implements SteribarDecoder.ISteribarDecoderCallback.SetPatternQuality

    End Sub

    Public Sub SetRejectionReason(ByVal iRejectionReason As Integer) Implements SteribarDecoder.ISteribarDecoderCallback.SetRejectionReason

    End Sub

    Public Sub SetResult(ByVal bResult As Boolean) Implements SteribarDecoder.ISteribarDecoderCallback.SetResult

    End Sub

    Public Sub SetAxialNonUniformity(ByVal dNonUniformity As Double) Implements SteribarDecoder.ISteribarDecoderCallback.SetAxialNonUniformity

    End Sub

#End Region
    ''' <summary>
    ''' The "1" suffix lets this method implement the ISteribarDecoderCallback2 member of the same
    ''' name alongside the older interface's SetCode.
    ''' </summary>
    Public Sub SetCode1(ByVal bstrCode As String) Implements SteribarDecoder.ISteribarDecoderCallback2.SetCode
        sCode = bstrCode
    End Sub

    Public Sub SetCodeContrast(ByVal dContrast As Double) Implements SteribarDecoder.ISteribarDecoderCallback2.SetCodeContrast

    End Sub

    Public Sub SetCodeDimension1(ByVal iX As Integer, ByVal iY As Integer) Implements SteribarDecoder.ISteribarDecoderCallback2.SetCodeDimension

    End Sub

    Public Sub SetCodeRectangle1(ByVal iX1 As Integer, ByVal iY1 As Integer, ByVal iX2 As Integer, ByVal iY2 As Integer, ByVal iX3 As Integer, ByVal iY3 As Integer, ByVal iX4 As Integer, ByVal iY4 As Integer) Implements SteribarDecoder.ISteribarDecoderCallback2.SetCodeRectangle

    End Sub

    Public Sub SetCodeRegionMean(ByVal dMean As Double) Implements SteribarDecoder.ISteribarDecoderCallback2.SetCodeRegionMean

    End Sub

    Public Sub SetCodeSubType1(ByVal iSubType As Integer) Implements SteribarDecoder.ISteribarDecoderCallback2.SetCodeSubType
        i1DSubType = iSubType
    End Sub

    Public Sub SetCodeType1(ByVal iType As Integer) Implements SteribarDecoder.ISteribarDecoderCallback2.SetCodeType
        i1DType = iType
    End Sub

    Public Sub SetDecodingTime1(ByVal iTime As Integer) Implements SteribarDecoder.ISteribarDecoderCallback2.SetDecodingTime

    End Sub

    Public Sub SetEx2Support(ByVal bSupported As Boolean) Implements SteribarDecoder.ISteribarDecoderCallback2.SetEx2Support

    End Sub

    Public Sub SetGridPosition1(ByVal iX As Integer, ByVal iY As Integer) Implements SteribarDecoder.ISteribarDecoderCallback2.SetGridPosition

    End Sub

    Public Sub SetNumOfCodes1(ByVal iFramenumber As Integer, ByVal iNumOfCodes As Integer) Implements SteribarDecoder.ISteribarDecoderCallback2.SetNumOfCodes

    End Sub

    Public Sub SetNumOfReedSolomons1(ByVal iNumOfReedSolomons As Integer) Implements SteribarDecoder.ISteribarDecoderCallback2.SetNumOfReedSolomons

    End Sub

    Public Sub SetPatternQuality1(ByVal iQuality As Integer) Implements SteribarDecoder.ISteribarDecoderCallback2.SetPatternQuality

    End Sub

    Public Sub SetPrintGrowth(ByVal dHorizontal As Double, ByVal dVertical As Double) Implements SteribarDecoder.ISteribarDecoderCallback2.SetPrintGrowth

    End Sub

    Public Sub SetRejectionReason1(ByVal iRejectionReason As Integer) Implements SteribarDecoder.ISteribarDecoderCallback2.SetRejectionReason
    End Sub

    Public Sub SetResult1(ByVal bResult As Boolean) Implements SteribarDecoder.ISteribarDecoderCallback2.SetResult
        ' The event is raised only on a successful result whose last reported type is 1. This
        ' relies on SetCode1, SetCodeType1 and SetCodeSubType1 having run for the same code before
        ' this call.
        If bResult AndAlso i1DType = 1 Then
            RaiseEvent NewCode(sCode, i1DSubType)
        End If
    End Sub
End Class

''' <summary>
''' Linear decoding settings. The Category, DisplayName and Description attributes control how each
''' property is grouped, labelled and described in a PropertyGrid. By default all symbologies are
''' on, the length is 12, and fixed length is off.
''' </summary>
Public Class c1DConfig
    Private blCode128 As Boolean = True
    Private blCode39 As Boolean = True
    Private blCodabar As Boolean = True
    Private blInterleaved2of5 As Boolean = True
    Private blEANUPC As Boolean = True
    Private blEAN8 As Boolean = True
    Private blUPCE As Boolean = True
    Private iExpectedLength As Integer = 12
    Private blFixedLength As Boolean = False

    <Description("Enable / disable decoding of Code128 type linear barcodes"), Category("Enabled Symbologies"), DisplayName("Code128")> _
    Public Property Code128() As Boolean
        Get
            Return blCode128
        End Get
        Set(ByVal Value As Boolean)
            blCode128 = Value
        End Set
    End Property

    <Category("Enabled Symbologies"), Description("Enable / disable decoding of Code39 type linear barcodes"), DisplayName("Code39")> _
    Public Property Code39() As Boolean
        Get
            Return blCode39
        End Get
        Set(ByVal Value As Boolean)
            blCode39 = Value
        End Set
    End Property

    <DisplayName("Codabar"), Category("Enabled Symbologies"), Description("Enable / disable decoding of Codabar type linear barcodes")> _
    Public Property Codabar() As Boolean
        Get
            Return blCodabar
        End Get
        Set(ByVal Value As Boolean)
            blCodabar = Value
        End Set
    End Property

    <Category("Enabled Symbologies"), Description("Enable / disable decoding of Interleaved2Of5 type linear barcodes"), DisplayName("Interleaved2Of5")> _
    Public Property Interleaved2Of5() As Boolean
        Get
            Return blInterleaved2of5
        End Get
        Set(ByVal Value As Boolean)
            blInterleaved2of5 = Value
        End Set
    End Property

    <Description("Enable / disable decoding of EAN13/UPC type linear barcodes"), Category("Enabled Symbologies"), DisplayName("EAN13/UPC")> _
    Public Property EANUPC() As Boolean
        Get
            Return blEANUPC
        End Get
        Set(ByVal Value As Boolean)
            blEANUPC = Value
        End Set
    End Property

    <Category("Enabled Symbologies"), Description("Enable / disable decoding of EAN8 type linear barcodes"), DisplayName("EAN8")> _
    Public Property EAN8() As Boolean
        Get
            Return blEAN8
        End Get
        Set(ByVal Value As Boolean)
            blEAN8 = Value
        End Set
    End Property

    <Description("Enable / disable decoding of UPCE type linear barcodes"), Category("Enabled Symbologies"), DisplayName("UPCE")> _
    Public Property UPCE() As Boolean
        Get
            Return blUPCE
        End Get
        Set(ByVal Value As Boolean)
            blUPCE = Value
        End Set
    End Property

    <Category("Barcode Length"), DisplayName("Only decode fixed length barcode"), Description("Option to decode only barcodes of the length specified in the Expected Length setting")> _
    Public Property FixedLength() As Boolean
        Get
            Return blFixedLength
        End Get
        Set(ByVal Value As Boolean)
            blFixedLength = Value
        End Set
    End Property

    <Category("Barcode Length"), DisplayName("Expected Length"), Description("The expected barcode length")> _
    Public Property ExpectedLength() As Integer
        Get
            Return iExpectedLength
        End Get
        Set(ByVal Value As Integer)
            ' The value is stored as given, with no range check, so zero or negative values are
            ' kept.
            iExpectedLength = Value
        End Set
    End Property
End Class

''' <summary>
''' Collects one 2D code and one density per rack cell, indexed (column, row). Finished is raised
''' when the cell at the highest column and row is committed.
''' </summary>
Public Class cCallback
    Implements SteribarDecoder.ISteribarDecoderCallback2

    Private sA1Code As String = String.Empty
    Private sLastA1Code As String = String.Empty
    Private iNumOfCodes As Integer = 96
    ''' <summary>
    ''' With the defaults of 8 rows and 6 columns, the grid has 48 cells.
    ''' </summary>
    Private iNumOfRows As Integer = 8
    Private iNumOfCols As Integer = 6
    Private iPosCol As Integer = -1
    Private iPosRow As Integer = -1
    ''' <summary>
    ''' This starts True, so callbacks arriving before Initialise are ignored instead of indexing
    ''' arrays that do not exist yet.
    ''' </summary>
    Private blFinished As Boolean = True
    Private aCodes As String(,)
    Private aLastCodes As String(,)
    Private aDensity As Integer(,)
    Private sCode As String = String.Empty
    Private iDensity As Integer = 0

    Public Property NumOfCodes() As Integer
        Get
            Return iNumOfCodes
        End Get
        Set(ByVal Value As Integer)
            iNumOfCodes = Value
        End Set
    End Property

    ''' <summary>
    ''' Rows and columns are read only by Initialise. Changing them later does not resize the
    ''' arrays, and a grid position outside the old bounds throws.
    ''' </summary>
    Public Property NumOfRows() As Integer
        Get
            Return iNumOfRows
        End Get
        Set(ByVal Value As Integer)
            iNumOfRows = Value
        End Set
    End Property

    Public Property NumOfCols() As Integer
        Get
            Return iNumOfCols
        End Get
        Set(ByVal Value As Integer)
            iNumOfCols = Value
        End Set
    End Property

    ''' <summary>
    ''' Cells that were never read are still Nothing. Cells pre-marked by SetNunc48 hold "Empty".
    ''' </summary>
    Public Event Finished(ByVal acodes As String(,), ByVal aDensity As Integer(,))

    ''' <summary>
    ''' Resets the arrays for a new rack. Set NumOfRows and NumOfCols before calling this.
    ''' </summary>
    Public Sub Initialise(ByVal IsNunc48 As Boolean)
        ' aCodes must exist before SetNunc48, because that method takes its loop bounds from this
        ' array.
        ReDim aCodes(0 To iNumOfCols - 1, 0 To iNumOfRows - 1)
        If IsNunc48 Then
            SetNunc48()
        End If
        ReDim aDensity(0 To iNumOfCols - 1, 0 To iNumOfRows - 1)
        ReDim aLastCodes(0 To iNumOfCols - 1, 0 To iNumOfRows - 1)
        ' Collection resumes only after all three arrays have been reallocated.
        blFinished = False
    End Sub

    ''' <summary>
    ''' Marks cells whose column and row have the same parity as "Empty". For example, (0,0), (1,1)
    ''' and (0,2) are marked, while (0,1) and (1,0) are left as Nothing. On the default 6 x 8 grid,
    ''' this marks 24 of the 48 cells. Because marked cells are no longer Nothing, decoded codes at
    ''' those positions are not stored.
    ''' </summary>
    Private Sub SetNunc48()
        Dim iCol, iRow As Integer
        ' Any exception is written to the console and not rethrown, so Initialise continues with a
        ' partly marked grid.
        Try
            For iCol = 0 To aCodes.GetUpperBound(0)
                For iRow = 0 To aCodes.GetUpperBound(1)
                    If iCol Mod 2 = 0 Then
                        If iRow Mod 2 = 0 Then
                            aCodes(iCol, iRow) = "Empty"
                        End If
                    Else
                        If iRow Mod 2 = 1 Then
                            aCodes(iCol, iRow) = "Empty"
                        End If
                    End If
                Next
            Next
        Catch ex As Exception
            Console.WriteLine(ex.ToString)
        End Try
    End Sub
#Region "Implemented subs (unused)"
    Public Sub SetCode(ByVal bstrCode As String) Implements SteribarDecoder.ISteribarDecoderCallback.SetCode

    End Sub

    Public Sub SetCodeDimension(ByVal iX As Integer, ByVal iY As Integer) Implements SteribarDecoder.ISteribarDecoderCallback.SetCodeDimension

    End Sub

    Public Sub SetCodeRectangle(ByVal iX1 As Integer, ByVal iY1 As Integer, ByVal iX2 As Integer, ByVal iY2 As Integer, ByVal iX3 As Integer, ByVal iY3 As Integer, ByVal iX4 As Integer, ByVal iY4 As Integer) Implements SteribarDecoder.ISteribarDecoderCallback.SetCodeRectangle

    End Sub

    Public Sub SetCodeSubType(ByVal iSubType As Integer) Implements SteribarDecoder.ISteribarDecoderCallback.SetCodeSubType

    End Sub

    Public Sub SetCodeType(ByVal iType As Integer) Implements SteribarDecoder.ISteribarDecoderCallback.SetCodeType

    End Sub

    Public Sub SetDecodingTime(ByVal iTime As Integer) Implements SteribarDecoder.ISteribarDecoderCallback.SetDecodingTime

    End Sub

    Public Sub SetGridPosition(ByVal iX As Integer, ByVal iY As Integer) Implements SteribarDecoder.ISteribarDecoderCallback.SetGridPosition

    End Sub

    Public Sub SetNumOfCodes(ByVal iFramenumber As Integer, ByVal iNumOfCodes As Integer) Implements SteribarDecoder.ISteribarDecoderCallback.SetNumOfCodes

    End Sub

    Public Sub SetNumOfReedSolomons(ByVal iNumOfReedSolomons As Integer) Implements SteribarDecoder.ISteribarDecoderCallback.SetNumOfReedSolomons

    End Sub

    Public Sub SetPatternQuality(ByVal iQuality As Integer) Implements SteribarDecoder.ISteribarDecoderCallback.SetPatternQuality

    End Sub

    Public Sub SetRejectionReason(ByVal iRejectionReason As Integer) Implements SteribarDecoder.ISteribarDecoderCallback.SetRejectionReason

    End Sub

    Public Sub SetResult(ByVal bResult As Boolean) Implements SteribarDecoder.ISteribarDecoderCallback.SetResult

    End Sub

    Public Sub SetAxialNonUniformity(ByVal dNonUniformity As Double) Implements SteribarDecoder.ISteribarDecoderCallback.SetAxialNonUniformity

    End Sub

#End Region

    Public Sub SetCode1(ByVal bstrCode As String) Implements SteribarDecoder.ISteribarDecoderCallback2.SetCode
        If Not blFinished Then
            ' In Visual Basic, comparing a string to Nothing with = is true for both null and "",
            ' so both become "". This keeps a read cell distinct from an unread (Nothing) cell.
            If bstrCode = Nothing Then
                sCode = ""
            Else
                sCode = bstrCode
            End If
        Else ' This is discarded of if it's the final code of the last image.
            sA1Code = bstrCode
        End If
    End Sub

    Public Sub SetCodeContrast(ByVal dContrast As Double) Implements SteribarDecoder.ISteribarDecoderCallback2.SetCodeContrast

    End Sub

    Public Sub SetCodeDimension1(ByVal iX As Integer, ByVal iY As Integer) Implements SteribarDecoder.ISteribarDecoderCallback2.SetCodeDimension
        If Not blFinished Then
            ' Only the X dimension is kept as the cell's density.
            iDensity = iX
        End If
    End Sub

    Public Sub SetCodeRectangle1(ByVal iX1 As Integer, ByVal iY1 As Integer, ByVal iX2 As Integer, ByVal iY2 As Integer, ByVal iX3 As Integer, ByVal iY3 As Integer, ByVal iX4 As Integer, ByVal iY4 As Integer) Implements SteribarDecoder.ISteribarDecoderCallback2.SetCodeRectangle

    End Sub

    ''' <summary>
    ''' This call acts as the commit for one cell. It stores the code, grid position and dimension
    ''' most recently set, so those callbacks must come first for the same cell.
    ''' </summary>
    Public Sub SetCodeRegionMean(ByVal dMean As Double) Implements SteribarDecoder.ISteribarDecoderCallback2.SetCodeRegionMean
        If Not blFinished Then
            ' The first value written wins. Later reads of the same cell, and cells pre-marked
            ' "Empty", are logged instead of overwritten. A grid position must have been set,
            ' because the -1 start values are not valid indexes.
            If aCodes(iPosCol, iPosRow) Is Nothing Then
                aCodes(iPosCol, iPosRow) = sCode
            Else
                Console.WriteLine("Code: " & aCodes(iPosCol, iPosRow))
            End If
            ' Density is always overwritten, including in cells marked "Empty".
            aDensity(iPosCol, iPosRow) = iDensity
            ' Completion depends on reaching the last column and last row, not on how many cells
            ' were filled. Cells not yet read stay Nothing.
            If iPosCol = iNumOfCols - 1 AndAlso iPosRow = iNumOfRows - 1 Then
                ' After this, every callback is ignored until Initialise runs again.
                blFinished = True
                ' Array assignment copies the reference, so aLastCodes and aCodes are the same
                ' array that is passed to the handlers.
                aLastCodes = aCodes
                RaiseEvent Finished(aCodes, aDensity)
            End If
        End If
    End Sub

    Public Sub SetCodeSubType1(ByVal iSubType As Integer) Implements SteribarDecoder.ISteribarDecoderCallback2.SetCodeSubType

    End Sub

    Public Sub SetCodeType1(ByVal iType As Integer) Implements SteribarDecoder.ISteribarDecoderCallback2.SetCodeType

    End Sub

    Public Sub SetDecodingTime1(ByVal iTime As Integer) Implements SteribarDecoder.ISteribarDecoderCallback2.SetDecodingTime

    End Sub

    Public Sub SetEx2Support(ByVal bSupported As Boolean) Implements SteribarDecoder.ISteribarDecoderCallback2.SetEx2Support

    End Sub

    Public Sub SetGridPosition1(ByVal iX As Integer, ByVal iY As Integer) Implements SteribarDecoder.ISteribarDecoderCallback2.SetGridPosition
        If Not blFinished Then
            ' Positions are not range-checked here. An index outside the arrays throws later, in
            ' SetCodeRegionMean.
            iPosCol = iX : iPosRow = iY
        End If
    End Sub

    Public Sub SetNumOfCodes1(ByVal iFramenumber As Integer, ByVal iNumOfCodes As Integer) Implements SteribarDecoder.ISteribarDecoderCallback2.SetNumOfCodes

    End Sub

    Public Sub SetNumOfReedSolomons1(ByVal iNumOfReedSolomons As Integer) Implements SteribarDecoder.ISteribarDecoderCallback2.SetNumOfReedSolomons

    End Sub

    Public Sub SetPatternQuality1(ByVal iQuality As Integer) Implements SteribarDecoder.ISteribarDecoderCallback2.SetPatternQuality

    End Sub

    Public Sub SetPrintGrowth(ByVal dHorizontal As Double, ByVal dVertical As Double) Implements SteribarDecoder.ISteribarDecoderCallback2.SetPrintGrowth

    End Sub

    Public Sub SetRejectionReason1(ByVal iRejectionReason As Integer) Implements SteribarDecoder.ISteribarDecoderCallback2.SetRejectionReason
    End Sub

    Public Sub SetResult1(ByVal bResult As Boolean) Implements SteribarDecoder.ISteribarDecoderCallback2.SetResult

    End Sub

End Class
