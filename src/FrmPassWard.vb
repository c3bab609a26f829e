Namespace FrmPassWard

    ''' <summary>
    ''' Password input. mintPassWord holds the number typed; DialogResult is Yes when it is the
    ''' password of the staff member last read by gobjTanto.
    ''' </summary>
    Public Class frmPassW
        Inherits Form

        ''' <summary>
        ''' Set to -1 each time the form becomes visible, so after 中止 or a close without 決定 it reads
        ''' -1; after 決定 it holds the converted entry whether or not it matched.
        ''' </summary>
        Public mintPassWord As Integer

        Private ReadOnly txtPass As New TextBox
        Private WithEvents btnOK As New Button
        Private ReadOnly btnCancel As New Button

        Public Sub New()
            subSetDialog(Me, "パスワード入力")
            With Me
                .ClientSize = New Size(300, 110)
                .AcceptButton = btnOK
                .CancelButton = btnCancel
            End With
            Controls.Add(New Label With {.Text = "パスワード:", .Bounds = New Rectangle(16, 22, 100, 22)})
            With txtPass
                .Name = "txtPass"
                .Bounds = New Rectangle(120, 18, 160, 22)
                .PasswordChar = "*"c
                .MaxLength = 8
            End With
            With btnOK
                .Name = "btnOK"
                .Text = "決定"
                .Bounds = New Rectangle(100, 64, 86, 30)
            End With
            With btnCancel
                .Text = "中止"
                .Bounds = New Rectangle(194, 64, 86, 30)
                ' This DialogResult closes the modal dialog with Cancel without any click handler,
                ' and CancelButton makes Escape do the same.
                .DialogResult = DialogResult.Cancel
            End With
            Controls.AddRange(New Control() {txtPass, btnOK, btnCancel})
        End Sub

        Protected Overrides Sub OnVisibleChanged(ByVal e As EventArgs)
            MyBase.OnVisibleChanged(e)
            ' The form may be shown again, so each showing clears the previous entry and result
            ' before the user types.
            If Visible Then
                mintPassWord = -1
                txtPass.Text = ""
                txtPass.Focus()
            End If
        End Sub

        Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
            mintPassWord = fncCheck_CInt(txtPass.Text)
            ' Setting DialogResult closes the modal dialog; gobjTanto must already hold the staff
            ' member's password, since the comparison reads it as it stands.
            DialogResult = If(mintPassWord = gobjTanto.mintPassWord, DialogResult.Yes, DialogResult.No)
        End Sub
    End Class

End Namespace
