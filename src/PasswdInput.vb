''' <summary>
''' Dialog for the password: PasswdOK stays 2 if the dialog closes without OK, becomes 0 below 8
''' characters, else 1 with Passwd set.
''' </summary>
Public Class PasswdInput

    Public Sub New()
        MyBase.New()

        'この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()

        'InitializeComponent() 呼び出しの後で初期化を追加します
        'OK を押さずに閉じた場合は 2
        PasswdOK = 2
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' 8文字未満なら 0
        If TextBox1.Text.Length < 8 Then
            PasswdOK = 0
        Else
            Passwd = TextBox1.Text
            PasswdOK = 1
        End If
        Me.Close()
    End Sub

End Class
