''' <summary>Asks for a user name and password. blCancel tells the caller that Cancel was chosen.</summary>
Public Class frmLogin
    Inherits System.Windows.Forms.Form

    Public blCancel As Boolean
    Public sUsername As String = String.Empty
    Public sPassword As String = String.Empty

    Friend WithEvents txtUser As New TextBox With {.Location = New Point(90, 15), .Width = 160}
    Friend WithEvents txtPassword As New TextBox With {.Location = New Point(90, 45), .Width = 160, .UseSystemPasswordChar = True}
    Friend WithEvents btnOK As New Button With {.Text = "OK", .Location = New Point(94, 80)}
    Friend WithEvents btnCancel As New Button With {.Text = "Cancel", .Location = New Point(175, 80)}

    Public Sub New()
        Text = "VisionMate Login"
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        StartPosition = FormStartPosition.CenterScreen
        ClientSize = New Size(270, 115)
        Controls.AddRange(New Control() {New Label With {.Text = "User", .Location = New Point(12, 18), .AutoSize = True}, txtUser, _
                                         New Label With {.Text = "Password", .Location = New Point(12, 48), .AutoSize = True}, txtPassword, btnOK, btnCancel})
        AcceptButton = btnOK
        CancelButton = btnCancel
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        sUsername = txtUser.Text
        sPassword = txtPassword.Text
        blCancel = False
        DialogResult = DialogResult.OK
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
        blCancel = True
        DialogResult = DialogResult.Cancel
    End Sub

    Private Sub frmLogin_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        ' Closing the window is a Cancel.
        If DialogResult = DialogResult.None Then blCancel = True
    End Sub
End Class
