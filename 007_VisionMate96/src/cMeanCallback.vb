' Collects one background-contrast value per cell of a grid of coded positions while the decoder
' runs, and hands back the filled grid once the bottom-right cell arrives. The decoder reports
' each cell by calling SetGridPosition2 and then SetBackgroundContrast, and the two share the
' current position fields. Initialise must be called before decoding starts: it sizes the array
' from the row and column counts and opens collection. When the last cell is stored, Finished is
' raised with the array, and collection closes until the next Initialise. Every other decoder
' callback is accepted and ignored.
Imports System.Threading, System.Threading.Thread


Public Class cMeanCallback
    Implements SteribarDecoder.ISteribarDecoderCallback3

    Private iNumOfCodes As Integer, iNumOfRows As Integer, iNumOfCols As Integer
    ''' <summary>
    ''' These hold the cell most recently reported by SetGridPosition2, and SetBackgroundContrast
    ''' writes to that cell. They start at -1 and are not reset by Initialise, so a grid position
    ''' must be reported before each contrast value.
    ''' </summary>
    Private iPosCol As Integer = -1, iPosRow As Integer = -1
    ''' <summary>
    ''' Starts True, so callbacks that arrive before Initialise are dropped. It becomes True again
    ''' after the last cell, so later callbacks cannot overwrite a grid that has already been handed
    ''' out.
    ''' </summary>
    Private blFinished As Boolean = True
    ''' <summary>
    ''' Indexed (column, row) to match the order of the grid-position arguments.
    ''' </summary>
    Private aContrast(,) As Double
    ''' <summary>
    ''' The handler receives the array itself, not a copy.
    ''' </summary>
    Public Event Finished(ByVal acontrast As Double(,))

    Property NumOfCodes() As Integer
        Get
            Return iNumOfCodes
        End Get
        Set(ByVal value As Integer)
            iNumOfCodes = value
        End Set
    End Property

    ''' <summary>
    ''' Set NumOfRows and NumOfCols before Initialise. The array is sized then, but the finish test
    ''' in SetBackgroundContrast reads the current values, so a change after Initialise makes the
    ''' two disagree.
    ''' </summary>
    Property NumOfRows() As Integer
        Get
            Return iNumOfRows
        End Get
        Set(ByVal value As Integer)
            iNumOfRows = value
        End Set
    End Property

    Property NumOfCols() As Integer
        Get
            Return iNumOfCols
        End Get
        Set(ByVal value As Integer)
            iNumOfCols = value
        End Set
    End Property

    ''' <summary>
    ''' The defaults describe an 8-row by 6-column layout of 96 codes (8 × 6 = 96).
    ''' </summary>
    Sub New()

        iNumOfCodes = 96
        iNumOfRows = 8
        iNumOfCols = 6

    End Sub

    ''' <summary>
    ''' The empty members exist because the callback interfaces require them. Only the grid position
    ''' and the background contrast are used here.
    ''' </summary>
    Public Sub SetAxialNonUniformity(ByVal dNonUniformity As Double) Implements SteribarDecoder.ISteribarDecoderCallback.SetAxialNonUniformity

    End Sub

    Public Sub SetAxialNonUniformity1(ByVal dNonUniformity As Double) Implements SteribarDecoder.ISteribarDecoderCallback3.SetAxialNonUniformity

    End Sub

    Public Sub Initialise()
        ' Example: 6 columns and 8 rows give aContrast(5, 7), which holds 48 cells. ReDim without
        ' Preserve allocates a fresh array, so a grid already passed to a Finished handler is not
        ' overwritten by the next run.
        ReDim aContrast(iNumOfCols - 1, iNumOfRows - 1)
        blFinished = False
    End Sub

    Public Sub SetCode(ByVal bstrCode As String) Implements SteribarDecoder.ISteribarDecoderCallback2.SetCode, SteribarDecoder.ISteribarDecoderCallback.SetCode

    End Sub

    Public Sub SetCodeDimension(ByVal iX As Integer, ByVal iY As Integer) Implements SteribarDecoder.ISteribarDecoderCallback2.SetCodeDimension, SteribarDecoder.ISteribarDecoderCallback.SetCodeDimension

    End Sub

    Public Sub SetCodeRectangle(ByVal iX1 As Integer, ByVal iY1 As Integer, ByVal iX2 As Integer, ByVal iY2 As Integer, ByVal iX3 As Integer, ByVal iY3 As Integer, ByVal iX4 As Integer, ByVal iY4 As Integer) Implements SteribarDecoder.ISteribarDecoderCallback2.SetCodeRectangle, SteribarDecoder.ISteribarDecoderCallback.SetCodeRectangle

    End Sub

    Public Sub SetCodeSubType(ByVal iSubType As Integer) Implements SteribarDecoder.ISteribarDecoderCallback2.SetCodeSubType, SteribarDecoder.ISteribarDecoderCallback.SetCodeSubType

    End Sub

    Public Sub SetCodeType(ByVal iType As Integer) Implements SteribarDecoder.ISteribarDecoderCallback2.SetCodeType, SteribarDecoder.ISteribarDecoderCallback.SetCodeType

    End Sub

    Public Sub SetDecodingTime(ByVal iTime As Integer) Implements SteribarDecoder.ISteribarDecoderCallback2.SetDecodingTime, SteribarDecoder.ISteribarDecoderCallback.SetDecodingTime

    End Sub

    Public Sub SetGridPosition(ByVal iX As Integer, ByVal iY As Integer) Implements SteribarDecoder.ISteribarDecoderCallback2.SetGridPosition, SteribarDecoder.ISteribarDecoderCallback.SetGridPosition

    End Sub

    Public Sub SetNumOfCodes(ByVal iFramenumber As Integer, ByVal iNumOfCodes As Integer) Implements SteribarDecoder.ISteribarDecoderCallback2.SetNumOfCodes, SteribarDecoder.ISteribarDecoderCallback.SetNumOfCodes

    End Sub

    Public Sub SetNumOfReedSolomons(ByVal iNumOfReedSolomons As Integer) Implements SteribarDecoder.ISteribarDecoderCallback2.SetNumOfReedSolomons, SteribarDecoder.ISteribarDecoderCallback.SetNumOfReedSolomons

    End Sub

    Public Sub SetPatternQuality(ByVal iQuality As Integer) Implements SteribarDecoder.ISteribarDecoderCallback2.SetPatternQuality, SteribarDecoder.ISteribarDecoderCallback.SetPatternQuality

    End Sub

    Public Sub SetRejectionReason(ByVal iRejectionReason As Integer) Implements SteribarDecoder.ISteribarDecoderCallback2.SetRejectionReason, SteribarDecoder.ISteribarDecoderCallback.SetRejectionReason

    End Sub

    Public Sub SetResult(ByVal bResult As Boolean) Implements SteribarDecoder.ISteribarDecoderCallback2.SetResult, SteribarDecoder.ISteribarDecoderCallback.SetResult

    End Sub

    Public Sub SetCodeContrast(ByVal dContrast As Double) Implements SteribarDecoder.ISteribarDecoderCallback2.SetCodeContrast

    End Sub

    Public Sub SetCodeRegionMean(ByVal dMean As Double) Implements SteribarDecoder.ISteribarDecoderCallback2.SetCodeRegionMean

    End Sub

    Public Sub SetEx2Support(ByVal bSupported As Boolean) Implements SteribarDecoder.ISteribarDecoderCallback2.SetEx2Support

    End Sub

    Public Sub SetPrintGrowth(ByVal dHorizontal As Double, ByVal dVertical As Double) Implements SteribarDecoder.ISteribarDecoderCallback2.SetPrintGrowth

    End Sub

    Public Sub SetBackgroundContrast(ByVal dContrast As Double) Implements SteribarDecoder.ISteribarDecoderCallback3.SetBackgroundContrast
        ' Values are stored only while a run is open, meaning between Initialise and the last
        ' cell.
        If blFinished = False Then
            aContrast(iPosCol, iPosRow) = dContrast
            ' Completion depends only on which cell was reported, not on how many cells were
            ' filled. If cells arrive out of order, the event can fire before other cells are set,
            ' and those cells keep their default of 0.
            If iPosCol = iNumOfCols - 1 AndAlso iPosRow = iNumOfRows - 1 Then
                blFinished = True
                ' Raised synchronously on the decoder's calling thread, before this callback
                ' returns.
                RaiseEvent Finished(aContrast)
            End If
        End If

    End Sub

    Public Sub SetCode2(ByVal bstrCode As String) Implements SteribarDecoder.ISteribarDecoderCallback3.SetCode

    End Sub

    Public Sub SetCodeContrast1(ByVal dContrast As Double) Implements SteribarDecoder.ISteribarDecoderCallback3.SetCodeContrast

    End Sub

    Public Sub SetCodeDimension2(ByVal iX As Integer, ByVal iY As Integer) Implements SteribarDecoder.ISteribarDecoderCallback3.SetCodeDimension

    End Sub

    Public Sub SetCodeRectangle2(ByVal iX1 As Integer, ByVal iY1 As Integer, ByVal iX2 As Integer, ByVal iY2 As Integer, ByVal iX3 As Integer, ByVal iY3 As Integer, ByVal iX4 As Integer, ByVal iY4 As Integer) Implements SteribarDecoder.ISteribarDecoderCallback3.SetCodeRectangle

    End Sub

    Public Sub SetCodeRegionMean1(ByVal dMean As Double) Implements SteribarDecoder.ISteribarDecoderCallback3.SetCodeRegionMean
    End Sub

    Public Sub SetCodeSubType2(ByVal iSubType As Integer) Implements SteribarDecoder.ISteribarDecoderCallback3.SetCodeSubType

    End Sub

    Public Sub SetCodeType2(ByVal iType As Integer) Implements SteribarDecoder.ISteribarDecoderCallback3.SetCodeType

    End Sub

    Public Sub SetDecodingTime2(ByVal iTime As Integer) Implements SteribarDecoder.ISteribarDecoderCallback3.SetDecodingTime

    End Sub

    Public Sub SetEx2Support1(ByVal bSupported As Boolean) Implements SteribarDecoder.ISteribarDecoderCallback3.SetEx2Support

    End Sub

    Public Sub SetGridPosition2(ByVal iX As Integer, ByVal iY As Integer) Implements SteribarDecoder.ISteribarDecoderCallback3.SetGridPosition
        ' Positions are taken as given without a range check. A column or row outside the array
        ' dimensions makes the next SetBackgroundContrast throw.
        If blFinished = False Then
            iPosCol = iX
            iPosRow = iY
        End If
    End Sub

    ''' <summary>
    ''' Frame and code counts from the decoder are ignored here. Completion is judged only by the
    ''' grid position in SetBackgroundContrast.
    ''' </summary>
    Public Sub SetNumOfCodes2(ByVal iFramenumber As Integer, ByVal iNumOfCodes As Integer) Implements SteribarDecoder.ISteribarDecoderCallback3.SetNumOfCodes

    End Sub

    Public Sub SetNumOfReedSolomons2(ByVal iNumOfReedSolomons As Integer) Implements SteribarDecoder.ISteribarDecoderCallback3.SetNumOfReedSolomons

    End Sub

    Public Sub SetPatternQuality2(ByVal iQuality As Integer) Implements SteribarDecoder.ISteribarDecoderCallback3.SetPatternQuality

    End Sub

    Public Sub SetPrintGrowth1(ByVal dHorizontal As Double, ByVal dVertical As Double) Implements SteribarDecoder.ISteribarDecoderCallback3.SetPrintGrowth

    End Sub

    Public Sub SetRejectionReason2(ByVal iRejectionReason As Integer) Implements SteribarDecoder.ISteribarDecoderCallback3.SetRejectionReason

    End Sub

    ''' <summary>
    ''' The per-code result is not recorded, so a contrast value is stored for a cell whether or not
    ''' its code decoded.
    ''' </summary>
    Public Sub SetResult2(ByVal bResult As Boolean) Implements SteribarDecoder.ISteribarDecoderCallback3.SetResult

    End Sub
End Class
