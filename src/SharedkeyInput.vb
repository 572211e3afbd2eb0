''' <summary>
''' Dialog for the shared key: it stores the text in Sharedkey and sets SharedkeyOK to 1 only for
''' exactly 8 characters, else SharedkeyOK stays 0.
''' </summary>
Public Class SharedkeyInput

    Public Sub New()
        MyBase.New()

        'この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()

        'InitializeComponent() 呼び出しの後で初期化を追加します
        SharedkeyOK = 0
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' 8文字のときだけ共有鍵とする
        If TextBox1.Text.Length = 8 Then
            Sharedkey = TextBox1.Text
            SharedkeyOK = 1
        End If
        Me.Close()
    End Sub

End Class
