''' <summary>
''' Receives single tube decodes and raises NewCode with each code the decoder reports as a
''' successful result.
''' </summary>
Public Class cSingleTubeCallback
    Implements SteribarDecoder.ISteribarDecoderCallback

    Private sCode As String = String.Empty

    Public Event NewCode(ByVal sCodeString As String)

    Public Sub SetCode(ByVal bstrCode As String) Implements SteribarDecoder.ISteribarDecoderCallback.SetCode
        sCode = bstrCode
    End Sub

    Public Sub SetResult(ByVal bResult As Boolean) Implements SteribarDecoder.ISteribarDecoderCallback.SetResult
        If bResult AndAlso sCode.Length > 0 Then RaiseEvent NewCode(sCode)
    End Sub

    Public Sub SetAxialNonUniformity(ByVal dNonUniformity As Double) Implements SteribarDecoder.ISteribarDecoderCallback.SetAxialNonUniformity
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
End Class
