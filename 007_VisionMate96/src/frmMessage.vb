''' <summary>A message window that stays open, without stopping the program, until OK is clicked.</summary>
Public Class frmMessage
    Inherits System.Windows.Forms.Form

    Public Label1 As New Label With {.Dock = DockStyle.Fill, .Padding = New Padding(10)}
    Friend WithEvents btnOK As New Button With {.Text = "OK", .Dock = DockStyle.Bottom}

    Public Sub New()
        Text = "VisionMate"
        StartPosition = FormStartPosition.CenterScreen
        ClientSize = New Size(480, 220)
        Controls.Add(Label1)
        Controls.Add(btnOK)
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        Close()
    End Sub
End Class
