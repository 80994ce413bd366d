' Stand-in for the company's password form: asks for a number; mintPassWord is the number typed
' (0 when empty or not a number).
Namespace FrmPassWord

    Public Class mFrmPassWord
        Inherits Form
        Public mintPassWord As Integer
        Public txtPassWord As New TextBox

        Public Sub New()
            Me.Text = "パスワード"
            Me.ClientSize = New Size(260, 90)
            Me.FormBorderStyle = FormBorderStyle.FixedDialog
            Me.StartPosition = FormStartPosition.CenterScreen
            txtPassWord.UseSystemPasswordChar = True
            txtPassWord.SetBounds(20, 15, 220, 24)
            Dim btnOK As New Button With {.Text = "OK", .DialogResult = DialogResult.OK}
            btnOK.SetBounds(160, 50, 80, 28)
            Me.Controls.AddRange(New Control() {txtPassWord, btnOK})
            Me.AcceptButton = btnOK
        End Sub

        Private Sub mFrmPassWord_VisibleChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.VisibleChanged
            If Not Me.Visible Then Exit Sub
            txtPassWord.Text = ""
            txtPassWord.Focus()
        End Sub

        Private Sub mFrmPassWord_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
            If Not Integer.TryParse(txtPassWord.Text.Trim, mintPassWord) Then mintPassWord = 0
        End Sub
    End Class

End Namespace
