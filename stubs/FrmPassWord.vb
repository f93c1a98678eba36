' Stand-in for the company's shared password dialog FrmPassWord; not the original.
Namespace FrmPassWord
    Public Class mFrmPassWord
        Inherits Form
        Public mintPassWord As Integer

        Private ReadOnly txtPassWord As New TextBox With {.PasswordChar = "*"c, .Location = New Point(12, 12), .Width = 150}
        Private WithEvents btnOK As New Button With {.Text = "OK", .Location = New Point(172, 10), .DialogResult = DialogResult.OK}

        Public Sub New()
            Text = "パスワード"
            FormBorderStyle = FormBorderStyle.FixedDialog
            MaximizeBox = False
            MinimizeBox = False
            StartPosition = FormStartPosition.CenterScreen
            ClientSize = New Size(260, 44)
            Controls.Add(txtPassWord)
            Controls.Add(btnOK)
            AcceptButton = btnOK
        End Sub

        ' Every showing starts empty, so closing without OK leaves 0.
        Protected Overrides Sub OnVisibleChanged(ByVal e As EventArgs)
            MyBase.OnVisibleChanged(e)
            If Visible Then
                mintPassWord = 0
                txtPassWord.Text = ""
                txtPassWord.Select()
            End If
        End Sub

        ' The number typed; TryParse leaves 0 for an empty or non-numeric entry.
        Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
            Integer.TryParse(txtPassWord.Text, mintPassWord)
        End Sub
    End Class
End Namespace
