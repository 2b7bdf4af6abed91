''' <summary>Sends text as keystrokes to the window that has the focus, as a keyboard would type it.</summary>
Public Class cSendMessage

    ''' <summary>blWait waits until the keystrokes have been handled.</summary>
    Public Sub SendString(ByVal sText As String, ByVal blWait As Boolean)
        Dim sKeys As New System.Text.StringBuilder
        For Each c As Char In sText
            Select Case c
                Case "+"c, "^"c, "%"c, "~"c, "("c, ")"c, "{"c, "}"c, "["c, "]"c
                    sKeys.Append("{" & c & "}")
                Case vbCr
                    sKeys.Append("{ENTER}")
                Case vbTab
                    sKeys.Append("{TAB}")
                Case Else
                    sKeys.Append(c)
            End Select
        Next
        If blWait Then
            SendKeys.SendWait(sKeys.ToString)
        Else
            SendKeys.Send(sKeys.ToString)
        End If
    End Sub

End Class
