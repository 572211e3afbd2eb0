Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Security.Cryptography
Imports System.Text
Public Class Maintain

#Region "Maintain flags"

    ''' <summary>
    ''' The bit values match the modifier flags that RegisterHotKey expects. Alt Or Control (3) is
    ''' passed through unchanged and also becomes the low word of the message LParam.
    ''' </summary>
    <Flags()> Private Enum KeyModifiers
        None = 0
        Alt = &H1
        Control = &H2
        Shift = &H4
    End Enum
    Private Const MOD_ALT As Byte = &H1
    Private Const MOD_CONTROL As Byte = &H2
    Private Const MOD_SHIFT As Byte = &H4
    Private Declare Function OpenClipboard Lib "user32" (ByVal hwnd As Integer) As Integer
    Private Declare Function CloseClipboard Lib "user32" () As Integer
    Private Declare Function EmptyClipboard Lib "user32" () As Integer
    Declare Function GetForegroundWindow Lib "USER32" () As IntPtr
    Declare Function SetFocusAPI Lib "USER32" Alias "SetFocus" (ByVal hWnd As IntPtr) As IntPtr
    Declare Function SetActiveWindow Lib "USER32" (ByVal hWnd As IntPtr) As IntPtr
    <System.Runtime.InteropServices.DllImport("user32")> Private Shared Function RegisterHotKey(ByVal hWnd As IntPtr, ByVal id As Integer, ByVal fsModifier As Integer, ByVal vk As Integer) As Integer
    End Function
    <System.Runtime.InteropServices.DllImport("user32")> Private Shared Function UnregisterHotKey(ByVal hWnd As IntPtr, ByVal id As Integer) As Integer
    End Function
    ''' <summary>
    ''' id and lid are the hot-key ids for Ctrl+Alt+Right and Ctrl+Alt+Left, and rlParam and llParam
    ''' are the LParam values the hot-key message carries for them. All four are filled by the
    ''' private RegisterHotKey overload in Maintain_Load, then read in WndProc and Maintain_Closing.
    ''' </summary>
    Private id, lid As Integer
    Private rlParam, llParam As IntPtr

#End Region

#Region "Maintain the form"

    Public Sub New()
        MyBase.New()

        'この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' The keys are registered on this form's handle, so their hot-key messages arrive in this
    ''' form's WndProc.
    ''' </summary>
    Private Sub Maintain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'register the hotkey
        RegisterHotKey(Me.Handle, Keys.Right, _
        KeyModifiers.Alt Or KeyModifiers.Control, id, rlParam)
        RegisterHotKey(Me.Handle, Keys.Left, _
        KeyModifiers.Alt Or KeyModifiers.Control, lid, llParam)
    End Sub

    ''' <summary>
    ''' Unregistering uses the same ids that were computed at load, while the window handle still
    ''' exists.
    ''' </summary>
    Private Sub Maintain_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        'unregister when you are closing
        UnregisterHotKey(Me.Handle, id)
        UnregisterHotKey(Me.Handle, lid)
        'remove the tray icon now, not in its finalizer at exit
        NotifyIcon1.Dispose()
    End Sub

    Private Function RegisterHotKey(ByVal hWnd As IntPtr, ByVal key As Keys, _
        ByVal modifier As KeyModifiers, ByRef id As Integer, ByRef lParam As IntPtr) As Boolean
        ' Key and modifiers are packed into one id. Right is 39 (&H27) and Alt Or Control is 3, so
        ' the id is 39 Or &H300 = &H327; Left gives &H325.
        id = key Or (modifier * &H100)
        ' This builds the LParam the hot-key message will carry, with modifiers in the low word
        ' and the key code in the high word. Ctrl+Alt+Right gives &H270003 and Ctrl+Alt+Left gives
        ' &H250003, and WndProc compares against these values.
        lParam = New IntPtr(modifier Or (key * &H10000))
        ' This calls the user32 import, which is picked by its four-argument signature.
        Return RegisterHotKey(hWnd, id, modifier, key)
    End Function

#End Region

    ''' <summary>
    ''' WndProc catches the hot-key message (&amp;H312) and tells the two keys apart by LParam. A
    ''' handled hot key returns without reaching MyBase.WndProc, and every other message falls
    ''' through to it.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As Message)
        'if keys is pushed
        If m.Msg = &H312 Then
            If m.LParam.Equals(rlParam) Then

                Dim str As String
                Dim k As IntPtr
                ' The window that had focus when the keys were pressed is saved, so the ciphertext
                ' can be pasted back into it.
                k = GetForegroundWindow()

                'clear clipboard
                OpenClipboard(Handle.ToInt32)
                ' The clipboard is emptied first so that, if Ctrl+C copies nothing, the text check
                ' below fails instead of encrypting old clipboard contents.
                EmptyClipboard()
                CloseClipboard()

                'clipboard input
                SendKeys.SendWait("^(c)")

                'obtain the plain text
                Dim data As IDataObject = Clipboard.GetDataObject()
                If data.GetDataPresent(DataFormats.Text) Then
                    PlainText = CType(data.GetData(DataFormats.Text), String)
                Else
                    MessageBox.Show("暗号化するテキストを指定してください．", "注意")
                    Exit Sub
                End If

                ' key in bytes array
                Dim bpasskey As Byte() = System.Text.Encoding.UTF8.GetBytes(Sharedkey)
                ' The text is encrypted with Sharedkey, the key recovered from sharedkey.ini at
                ' startup, not with the password.
                str = EncryptByDES(PlainText, bpasskey)

                'clear clipboard
                OpenClipboard(Handle.ToInt32)
                EmptyClipboard()
                CloseClipboard()

                'clipboard 
                Clipboard.SetDataObject(str, False)
                'clipboard output
                Dim data1 As IDataObject = Clipboard.GetDataObject()
                ' SetDataObject with False keeps the data only while this process runs. Reading it
                ' back confirms the Base64 ciphertext is on the clipboard before pasting.
                If data1.GetDataPresent(DataFormats.Text) Then
                    Dim splashForm As Splash = New Splash
                    ' Focus goes back to the saved window before SendKeys, because SendKeys types
                    ' into whichever window is active.
                    SetFocusAPI(k)
                    SetActiveWindow(k)
                    ' A space is sent first, then Ctrl+V pastes the ciphertext into that window.
                    SendKeys.SendWait(" ")
                    SendKeys.SendWait("^(v)")
                End If
                Exit Sub
            End If
        End If

        'second hot key if keys is pushed
        If m.Msg = &H312 Then
            ' Ctrl+Alt+Left copies the selected ciphertext the same way and decrypts it with the
            ' shared key.
            If m.LParam.Equals(llParam) Then
                Dim str As String

                'clear clipboard
                OpenClipboard(Handle.ToInt32)
                EmptyClipboard()
                CloseClipboard()

                'clipboard input
                SendKeys.SendWait("^(c)")

                'obtain the incipher text
                Dim data As IDataObject = Clipboard.GetDataObject()
                If data.GetDataPresent(DataFormats.Text) Then
                    str = CType(data.GetData(DataFormats.Text), String)
                Else
                    Exit Sub
                End If

                ' key in bytes array
                Dim bpasskey As Byte() = System.Text.Encoding.UTF8.GetBytes(Sharedkey)

                ' DecryptByDES returns Nothing for text that is not Base64 or that fails to
                ' decrypt. In VB, comparing a String with Nothing is also true for an empty
                ' string, so both cases end the handler with no message.
                PlainText = DecryptByDES(str, bpasskey)

                'if error
                If PlainText = Nothing Then
                    'finish this func.
                    Exit Sub
                End If


                ' The plain text is shown in a non-modal Decryption window instead of being pasted
                ' back. Afterwards the clipboard is emptied, so the copied ciphertext does not
                ' stay on it.
                Dim dec As Decryption = New Decryption
                dec.Show()
                dec.TextBox1.Text = PlainText

                'clear clipboard
                OpenClipboard(Handle.ToInt32)
                EmptyClipboard()
                CloseClipboard()
                Exit Sub
            End If
        End If
        MyBase.WndProc(m)
    End Sub

#Region "Actions for popup menu"

    ''' <summary>
    ''' This changes the password. The file is first decrypted with the current Passwd and checked
    ''' for the ten-zero suffix. Then Sharedkey is encrypted again under the new password and the
    ''' file is rewritten.
    ''' </summary>
    Private Sub MenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem1.Click

        '!!!!!!! decription password and sharedkey !!!!!!!
        'キーをファイルに読み込み
        Dim objReader As New StreamReader(CurDir() + "\sharedkey.ini", System.Text.Encoding.Default)
        EncSharedkey = objReader.ReadToEnd()
        objReader.Close()

        Dim zeros, hstr As String

        ' key in bytes array
        Dim bpasskey As Byte() = System.Text.Encoding.UTF8.GetBytes(Passwd)

        ' get the shared key
        hstr = DecryptByDES(EncSharedkey, bpasskey)
        zeros = Strings.Right(hstr, 10)

        ' shared key sure is exists or not
        If (zeros = "0000000000") Then
            Sharedkey = Strings.Left(hstr, 8)
        Else
            MessageBox.Show("パスワードが違うので，終了します．", "確認", MessageBoxButtons.OK, MessageBoxIcon.Question)
            Exit Sub
        End If

        ' input pasword
        Dim passinput As PasswdInput = New PasswdInput
        passinput.ShowDialog()
        If PasswdOK = 0 Then
            MessageBox.Show("パスワードが8文字未満なのでウィンドウを閉じます．", _
                            "確認", MessageBoxButtons.OK, MessageBoxIcon.Question)
            Exit Sub
        End If
        ' Leaving here after PasswdOK 0 or 2 skips the rewrite, so sharedkey.ini stays encrypted
        ' under the earlier password.
        If PasswdOK = 2 Then
            Exit Sub
        End If


        ' Create shared key file

        ' 共有建
        hstr = Sharedkey + "0000000000"

        ' key in bytes array
        Dim bpasskey1 As Byte() = System.Text.Encoding.UTF8.GetBytes(Passwd)

        'key encryption
        EncSharedkey = EncryptByDES(hstr, bpasskey1)

        ' file write
        Dim objWriter As New StreamWriter(CurDir() + "\sharedkey.ini", False, System.Text.Encoding.Default)
        objWriter.WriteLine(EncSharedkey)
        objWriter.Flush()
        objWriter.Close()

        'OK MESSAGE
        MessageBox.Show("パスワードが変更されました．", "確認", MessageBoxButtons.OK, MessageBoxIcon.Question)

    End Sub

    ''' <summary>
    ''' This replaces the shared key. The new key gets the ten-zero suffix, is encrypted under the
    ''' current Passwd and overwrites sharedkey.ini. Text encrypted with the old key will then not
    ''' decrypt with the new one.
    ''' </summary>
    Private Sub MenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem2.Click

        ' input shared key 
        Dim sharedinput As SharedkeyInput = New SharedkeyInput
        sharedinput.ShowDialog()
        If SharedkeyOK = 0 Then
            MessageBox.Show("共有鍵サイズが8文字でないのでウィンドウを閉じます．", "確認", MessageBoxButtons.OK, MessageBoxIcon.Question)
            Exit Sub
        End If

        ' Save
        ' 共有建
        Dim hstr As String = Sharedkey + "0000000000"

        ' key in bytes array
        Dim bpasskey As Byte() = System.Text.Encoding.UTF8.GetBytes(Passwd)

        EncSharedkey = EncryptByDES(hstr, bpasskey)


        ' file write
        Dim objWriter As New StreamWriter(CurDir() + "\sharedkey.ini", False, System.Text.Encoding.Default)
        objWriter.WriteLine(EncSharedkey)
        objWriter.Flush()
        objWriter.Close()

        MessageBox.Show("共有鍵が変更されました．", "確認", MessageBoxButtons.OK, MessageBoxIcon.Question)

    End Sub

    ''' <summary>
    ''' Closing the form runs Maintain_Closing, which unregisters both hot keys and disposes the
    ''' tray icon.
    ''' </summary>
    Private Sub MenuItem3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem3.Click

        ' Exit
        Me.Close()

    End Sub

    Private Sub MenuItem4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem4.Click
        Dim verinfo As VersionInfo = New VersionInfo
        verinfo.ShowDialog()
    End Sub

#End Region

End Class
