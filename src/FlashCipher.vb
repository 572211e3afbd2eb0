Imports System.IO 'IOとは書いてあるまんまの意味です。
Imports System.Text 'Textも同じく

Public Class FlashCipher

    Public Sub New()
        MyBase.New()

        'この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()

        'InitializeComponent() 呼び出しの後で初期化を追加します
    End Sub

    ' The main entry point for the application.
    <STAThread()> Public Shared Sub Main()

        ' check of key exists
        If File.Exists(CurDir() + "\sharedkey.ini") Then

            '共有鍵の入ったファイルある場合

            '後に使う変数の宣言
            Dim zeros, hstr As String

            ' パスワードの入力
            Dim passinput As New PasswdInput
            passinput.ShowDialog()
            ' PasswdOK 0 ends the program with the short-password message, and 2 ends it with no
            ' message. Any other value goes on and uses Passwd as the DES key for sharedkey.ini.
            If PasswdOK = 0 Then
                MessageBox.Show("パスワードが8文字未満なのでウィンドウを閉じます．", _
                        "確認", MessageBoxButtons.OK, MessageBoxIcon.Question)
                Exit Sub
            End If
            If PasswdOK = 2 Then
                Exit Sub
            End If

            ' キーをファイルに読み込み
            Dim objReader As New StreamReader(CurDir() + "\sharedkey.ini", System.Text.Encoding.Default)
            ' ReadToEnd also returns the line break that WriteLine added when the file was
            ' written. Convert.FromBase64String in DecryptByDES skips that whitespace.
            EncSharedkey = objReader.ReadToEnd()
            objReader.Close()


            ' key in bytes array
            Dim bpasskey As Byte() = System.Text.Encoding.UTF8.GetBytes(Passwd)

            ' get the shared key
            hstr = DecryptByDES(EncSharedkey, bpasskey)
            ' The file holds the 8-character shared key followed by ten zeros, so a correct
            ' password leaves "0000000000" at the end. A wrong password makes DecryptByDES return
            ' Nothing or garbage. Strings.Right of Nothing gives an empty string, so both cases
            ' reach the error branch.
            zeros = Strings.Right(hstr, 10)

            ' shared key sure is exists or not
            If (zeros = "0000000000") Then
                Sharedkey = Strings.Left(hstr, 8)
            Else
                MessageBox.Show("パスワードが違うので，終了します．", "確認", MessageBoxButtons.OK, MessageBoxIcon.Question)
                Exit Sub
            End If
        Else

            ' 共有鍵の入ったファイル無い場合

            Dim passinput As New PasswdInput
            ' With no key file, the password is asked for before the shared key, because Passwd
            ' encrypts the key that is written below.
            passinput.ShowDialog()
            If PasswdOK = 0 Then
                MessageBox.Show("パスワードが8文字未満なのでウィンドウを閉じます．", _
                        "確認", MessageBoxButtons.OK, MessageBoxIcon.Question)
                Exit Sub
            End If
            If PasswdOK = 2 Then
                Exit Sub
            End If

            ' 共有鍵の入力
            Dim sharedinput As New SharedkeyInput
            sharedinput.ShowDialog()
            ' SharedkeyOK 0 means the entered key is not 8 characters long. Otherwise Sharedkey
            ' gets the ten-zero suffix, so a later start can tell a right password from a wrong
            ' one.
            If SharedkeyOK = 0 Then
                MessageBox.Show("共有鍵サイズが8文字でないのでウィンドウを閉じます．", "確認", MessageBoxButtons.OK, MessageBoxIcon.Question)
                Exit Sub
            End If

            ' 共有建
            Dim hstr As String = Sharedkey + "0000000000"

            ' key in bytes array
            Dim bpasskey As Byte() = System.Text.Encoding.UTF8.GetBytes(Passwd)

            'key encryption
            EncSharedkey = EncryptByDES(hstr, bpasskey)

            ' file write
            Dim objWriter As New StreamWriter(CurDir() + "\sharedkey.ini", False, System.Text.Encoding.Default)
            ' False overwrites any existing file. The Base64 text goes on one line in the system
            ' default encoding, the same encoding the reader above uses.
            objWriter.WriteLine(EncSharedkey)
            objWriter.Flush()
            objWriter.Close()
        End If

        ' This line runs only after Sharedkey has been set from the file or the dialog. Every
        ' failure above returns first, so the hot-key form never starts without a key.
        Application.Run(New Maintain())

    End Sub

End Class
