Public Class VersionInfo

    Public Sub New()
        MyBase.New()

        'この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()

        'InitializeComponent() 呼び出しの後で初期化を追加します
        Label2.Text = "バージョン " + GetType(VersionInfo).Assembly.GetName().Version.ToString()
    End Sub

End Class
