''' <summary>Asks the operator to take the rack off the scanner; the main form closes it when the sensor sees the rack go.</summary>
Public Class fRackOnScanner
    Inherits System.Windows.Forms.Form

    Friend WithEvents btnOK As New Button With {.Text = "OK", .Dock = DockStyle.Bottom}

    Public Sub New()
        Text = "VisionMate"
        ClientSize = New Size(300, 90)
        Controls.Add(New Label With {.Text = "Please remove the rack from the scanner.", .Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleCenter})
        Controls.Add(btnOK)
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        Close()
    End Sub
End Class
