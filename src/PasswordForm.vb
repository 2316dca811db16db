Public Class PasswordForm
    ' Only OK with the master PIN that the company set leaves password at 1; a wrong PIN, an empty
    ' box, Cancel or closing the form set it to 0.
    Private Sub PasswordForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If DialogResult <> DialogResult.OK Or Trim(PinBox.Text) <> Trim(pinSetup0.pinMaster0) Then password = 0
    End Sub
End Class
