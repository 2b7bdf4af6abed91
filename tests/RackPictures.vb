Imports System.Drawing
Imports System.IO
Imports ZXing

''' <summary>Pictures of racks as the rack camera sees them, made with ZXing's writer.</summary>
Public Module RackPictures

    ''' <summary>The region of interest of the default rack settings (18, 40, 2024 x 1364).</summary>
    Public ReadOnly RackArea As New Rectangle(18, 40, 2024, 1364)

    ''' <summary>The code at each position: "A01" style names, row letter A at the top.</summary>
    Public Function TubeCode(ByVal iRow As Integer, ByVal iCol As Integer) As String
        Return "TUBE-" & Chr(65 + iRow) & (iCol + 1).ToString("00")
    End Function

    ''' <summary>
    ''' Draws a rack of iRows x iCols tubes, each with its TubeCode, and points the rack camera at
    ''' it. Positions in aEmpty are holes (black); those in aDamaged hold a tube whose code is half
    ''' wiped out. A position is "row,col" (zero-based, row 0 = A).
    ''' </summary>
    Public Function PointCameraAtRack(ByVal iRows As Integer, ByVal iCols As Integer, Optional ByVal aEmpty As String() = Nothing, Optional ByVal aDamaged As String() = Nothing, Optional ByVal codeAt As Func(Of Integer, Integer, String) = Nothing) As String
        If codeAt Is Nothing Then codeAt = AddressOf TubeCode
        Dim sPath As String = Path.Combine(Path.GetTempPath(), "rack-" & Guid.NewGuid().ToString("N") & ".png")
        Dim writer As New BarcodeWriter With {.Format = BarcodeFormat.DATA_MATRIX, .Options = New Common.EncodingOptions With {.Width = 80, .Height = 80, .Margin = 0}}
        Using picture As New Bitmap(RackArea.Right + 18, RackArea.Bottom + 16), g As Graphics = Graphics.FromImage(picture)
            g.Clear(Color.DimGray)
            For iRow As Integer = 0 To iRows - 1
                For iCol As Integer = 0 To iCols - 1
                    Dim cell As New Rectangle(RackArea.X + iCol * RackArea.Width \ iCols, RackArea.Y + iRow * RackArea.Height \ iRows, RackArea.Width \ iCols, RackArea.Height \ iRows)
                    Dim sPosition As String = iRow & "," & iCol
                    If aEmpty IsNot Nothing AndAlso aEmpty.Contains(sPosition) Then
                        g.FillRectangle(Brushes.Black, cell)
                        Continue For
                    End If
                    g.FillRectangle(Brushes.White, cell)
                    Using code As Bitmap = writer.Write(codeAt(iRow, iCol))
                        Dim at As New Point(cell.X + (cell.Width - code.Width) \ 2, cell.Y + (cell.Height - code.Height) \ 2)
                        g.DrawImage(code, at)
                        If aDamaged IsNot Nothing AndAlso aDamaged.Contains(sPosition) Then
                            g.FillRectangle(Brushes.White, at.X, at.Y, code.Width \ 2, code.Height)
                        End If
                    End Using
                Next
            Next
            picture.Save(sPath, Imaging.ImageFormat.Png)
        End Using
        Environment.SetEnvironmentVariable("RACK_CAMERA_IMAGE", sPath)
        Return sPath
    End Function

    ''' <summary>One tube under the camera (its code, or none for Nothing), or a barcode before the 1D reader.</summary>
    Public Sub PointCameraAt(ByVal sVariable As String, ByVal sCode As String, Optional ByVal format As BarcodeFormat = BarcodeFormat.DATA_MATRIX)
        Dim sPath As String = Path.Combine(Path.GetTempPath(), "tube-" & Guid.NewGuid().ToString("N") & ".png")
        Using picture As New Bitmap(1600, 1200), g As Graphics = Graphics.FromImage(picture)
            g.Clear(Color.White)
            If sCode IsNot Nothing Then
                Dim writer As New BarcodeWriter With {.Format = format, .Options = New Common.EncodingOptions With {.Width = 400, .Height = 200, .Margin = 10}}
                Using code As Bitmap = writer.Write(sCode)
                    g.DrawImage(code, 600, 500)
                End Using
            End If
            picture.Save(sPath, Imaging.ImageFormat.Png)
        End Using
        Environment.SetEnvironmentVariable(sVariable, sPath)
    End Sub

End Module
