Public Class PasswordForm

    Private Sub PasswordForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Until OK is pressed the password is empty, so Cancel, Esc or closing the dialog cancels
        ' the operation.
        My.Forms.Main.Password = ""
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        My.Forms.Main.Password = txtPassword.Text
    End Sub

End Class
