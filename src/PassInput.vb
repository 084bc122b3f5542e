''' <summary>
''' Password entry dialog: the button or the Enter key runs GoPass. It accepts 4 to 16 characters,
''' stores the text in the shared PinCd and closes. A rejected entry shows an error and leaves PinCd
''' unchanged.
''' </summary>
Public Class PassInput


    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        GoPass()
    End Sub

    Private Sub GoPass()
        ' Length counts UTF-16 characters, so each pasted full-width character counts as one.
        If TextBox1.Text.Length > 16 Then
            ErrMsg("パスワードが長すぎます（１６文字以内）")
            Return
        End If
        If TextBox1.Text.Length < 4 Then
            ErrMsg("パスワードが短すぎます（４文字以上）")
            Return
        End If
        PinCd = TextBox1.Text
        Me.Close()
    End Sub

    Private Sub TextBox1_PreviewKeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs) Handles TextBox1.PreviewKeyDown
        If e.KeyCode = Keys.Enter Then GoPass()
    End Sub

    Private Sub PassInput_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = "パスワードを入力してください"
        Label1.Text = "パスワードは　４～１５文字の半角英数字です。" + ControlChars.Lf + _
                      "コピー＆ペーストを用いれば全角文字も使用可能です。"
    End Sub
End Class
