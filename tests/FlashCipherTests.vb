Imports System.Diagnostics
Imports System.IO
Imports System.Reflection
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' Drives FlashCipher.Main as a user does, in a new working folder for each test.
Public Class FlashCipherTests
    Implements IDisposable

    ' "sharedk1" + "0000000000" under the password "password" (DES-CBC, key = IV, Base64), made with openssl
    Const KeyFile As String = "30Ecj1Mbyt0e7bR4/JDKxXXCM6IpUIQM"

    ''' <summary>
    ''' Each test instance gets its own random folder, and sharedkey.ini is read and written
    ''' relative to the current directory, so one test never sees another's key file.
    ''' </summary>
    Private ReadOnly folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    ''' <summary>
    ''' Filled by Shown in the order the message boxes appear.
    ''' </summary>
    Private ReadOnly messages As New List(Of String)
    ''' <summary>
    ''' Set by Run when the Maintain form appears; it stays Nothing when the program ends before
    ''' that, which the failure tests assert.
    ''' </summary>
    Private tray As Maintain

    ''' <summary>
    ''' xUnit builds a new instance for each test, so this runs before every test; the current
    ''' directory is process-wide, which is why parallel runs are disabled.
    ''' </summary>
    Public Sub New()
        Directory.CreateDirectory(folder)
        Environment.CurrentDirectory = folder
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Environment.CurrentDirectory = Path.GetTempPath()
        Directory.Delete(folder, True)
    End Sub

    ' Runs FlashCipher.Main; each window that comes up is handed in turn to the next step.
    ' After 30 seconds every window is closed, so that a test that goes wrong fails and ends.
    Private Sub Run(ParamArray steps() As Action(Of Form))
        ' seen also serves as the step counter: seen.Count is the index of the next step to run.
        Dim seen As New List(Of Form)
        Dim start = Environment.TickCount
        Dim timer As New Timer With {.Interval = 100}
        ' A forms timer only ticks while a message loop runs, so it fires during Main, including
        ' inside modal dialogs the program opens.
        AddHandler timer.Tick,
            Sub()
                ' Application.Exit closes the forms and ends the loops, so Main returns and the
                ' count assertion below fails.
                If Environment.TickCount - start > 30000 Then Application.Exit()
                For Each f As Form In Application.OpenForms
                    ' Forms already handled are skipped, and once every step is used, later
                    ' windows are left alone.
                    If f.Visible AndAlso Not seen.Contains(f) AndAlso seen.Count < steps.Length Then
                        Dim act = steps(seen.Count)
                        seen.Add(f)
                        ' tray is set before the step is queued, so an InTray step on this form
                        ' can use it.
                        If TypeOf f Is Maintain Then tray = f
                        ' BeginInvoke queues the step to run after this handler returns, so a step
                        ' that opens a modal window does not keep the tick handler running.
                        f.BeginInvoke(New MethodInvoker(Sub() act(f)))
                        ' Only one form is taken per tick; another new window is picked up on a
                        ' later tick.
                        Exit For
                    End If
                Next
            End Sub
        timer.Start()
        FlashCipher.Main()
        timer.Dispose()
        ' Fails when the program ended before every expected window appeared.
        Assert.Equal(steps.Length, seen.Count)
    End Sub

    ' types the text into the input dialog and presses OK
    Private Shared Function Answer(text As String) As Action(Of Form)
        Return Sub(f)
                   ' Controls are looked up by name among the form's direct children.
                   f.Controls("TextBox1").Text = text
                   CType(f.Controls("Button1"), Button).PerformClick()
               End Sub
    End Function

    ' on the tray form: does the action, then the tray menu's 終了
    Private Function InTray(Optional act As Action = Nothing) As Action(Of Form)
        Return Sub(f)
                   If act IsNot Nothing Then act()
                   tray.MenuItem3.PerformClick()
               End Sub
    End Function

    ' notes the text of Mono's message box form and closes it
    Private Sub Shown(f As Form)
        ' The text is read from a non-public field by reflection; if the field is absent, GetField
        ' returns Nothing and GetValue throws, so the test fails.
        messages.Add(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f))
        f.Close()
    End Sub

    Private Shared Sub Shell(command As String)
        ' The command is wrapped in double quotes for sh -c, so it must not contain double quotes
        ' itself; WaitForExit makes the clipboard change finish before the next step.
        Process.Start(New ProcessStartInfo("sh", "-c """ + command + """") With {.UseShellExecute = False}).WaitForExit()
    End Sub

    ' presses the keys (xdotool) and lets the program take the hot key
    Private Shared Sub Press(keys As String)
        Shell("xdotool key " + keys)
        ' Pumping messages for about one second (20 × 50 ms) lets the program handle the hot key
        ' on this same UI thread, since steps run on it.
        For i = 1 To 20
            Application.DoEvents()
            Threading.Thread.Sleep(50)
        Next
    End Sub

    Private Function KeyFileNow() As String
        ' Trim drops any trailing newline so the text compares with KeyFile.
        Return File.ReadAllText("sharedkey.ini").Trim()
    End Function

    <Fact> Sub Job1_FirstStartWritesTheEncryptedSharedKey()
        ' With no key file, the program asks first for the password and then for the shared key,
        ' matching the plaintext KeyFile was made from.
        Run(Answer("password"), Answer("sharedk1"), InTray())
        Assert.Equal(KeyFile, KeyFileNow())
        Assert.NotNull(tray)
    End Sub

    <Fact> Sub Job2And8_LaterStartTakesThePassword_AndExitEndsTheProgram()
        File.WriteAllText("sharedkey.ini", KeyFile)
        ' Clearing the shared variable proves the value below was read back from the file and was
        ' not left over from an earlier test.
        Sharedkey = Nothing
        Run(Answer("password"), InTray())
        Assert.Equal("sharedk1", Sharedkey)
        Assert.True(tray.IsDisposed)
    End Sub

    <Fact> Sub Job3_CtrlAltRightEncryptsTheClipboardText()
        File.WriteAllText("sharedkey.ini", KeyFile)
        Dim result As String = Nothing
        Run(Answer("password"),
            InTray(Sub()
                       Shell("printf hello | xclip -selection clipboard")
                       Press("ctrl+alt+Right")
                       ' The clipboard is read inside the step, before the tray menu ends the
                       ' program.
                       result = Clipboard.GetText()
                   End Sub))
        ' The same ciphertext is checked directly against EncryptByDES in
        ' DesRoundTripAndTextThatIsNotBase64.
        Assert.Equal("S0xGUrhXqOc=", result)
    End Sub

    <Fact> Sub Job3_NoTextOnTheClipboardIsRefused()
        File.WriteAllText("sharedkey.ini", KeyFile)
        Run(Answer("password"),
            InTray(Sub()
                       ' Loads an empty image, so the clipboard offers no text.
                       Shell("xclip -selection clipboard -t image/png /dev/null")
                       Press("ctrl+alt+Right")
                   End Sub),
            AddressOf Shown)
        Assert.Equal({"暗号化するテキストを指定してください．"}, messages)
    End Sub

    <Fact> Sub Job4_CtrlAltLeftShowsTheDecryptedText()
        File.WriteAllText("sharedkey.ini", KeyFile)
        Dim shown As String = Nothing
        Run(Answer("password"),
            InTray(Sub()
                       Shell("printf S0xGUrhXqOc= | xclip -selection clipboard")
                       Press("ctrl+alt+Left")
                   End Sub),
            Sub(f) shown = CType(f, Decryption).TextBox1.Text)
        Assert.Equal("hello", shown)
    End Sub

    <Fact> Sub Job5_NewPasswordReencryptsTheKeyFile()
        File.WriteAllText("sharedkey.ini", KeyFile)
        ' The menu item opens the password dialog, and its confirmation message box follows as the
        ' fourth window.
        Run(Answer("password"), InTray(Sub() tray.MenuItem1.PerformClick()), Answer("newpass1"), AddressOf Shown)
        Assert.Equal({"パスワードが変更されました．"}, messages)
        Assert.Equal("QCdRGKDMlrzvS2nNDj95RzR6M9DBAkIU", KeyFileNow())
    End Sub

    <Fact> Sub Job6_NewSharedKeyIsSavedAndUsed()
        File.WriteAllText("sharedkey.ini", KeyFile)
        Run(Answer("password"), InTray(Sub() tray.MenuItem2.PerformClick()), Answer("newkey12"), AddressOf Shown)
        Assert.Equal({"共有鍵が変更されました．"}, messages)
        Assert.Equal("newkey12", Sharedkey)
        ' The key file is rewritten, still under the unchanged password.
        Assert.Equal("kKqnchKFAoHZ8qJYQJEVzzGU7mdykPiH", KeyFileNow())
    End Sub

    <Fact> Sub Job7_VersionInfoNamesTheProgramAndVersion()
        File.WriteAllText("sharedkey.ini", KeyFile)
        Dim text As String = Nothing
        Run(Answer("password"), InTray(Sub() tray.MenuItem4.PerformClick()),
            Sub(f)
                text = f.Controls("Label1").Text + " " + f.Controls("Label2").Text
                CType(f.Controls("Button1"), Button).PerformClick()
            End Sub)
        ' Follows the assembly version that VersionInfo reads at run time.
        Assert.Equal("FlashCipher バージョン 1.0.0.0", text)
    End Sub

    <Fact> Sub ShortPasswordAtStartEndsTheProgram()
        Run(Answer("short"), AddressOf Shown)
        Assert.Equal({"パスワードが8文字未満なのでウィンドウを閉じます．"}, messages)
        ' No key file is written when the program ends at the password prompt.
        Assert.False(File.Exists("sharedkey.ini"))
        Assert.Null(tray)
    End Sub

    <Fact> Sub WrongPasswordAtStartEndsTheProgram()
        File.WriteAllText("sharedkey.ini", KeyFile)
        Run(Answer("wrongpw1"), AddressOf Shown)
        Assert.Equal({"パスワードが違うので，終了します．"}, messages)
        Assert.Null(tray)
    End Sub

    <Fact> Sub SharedKeyNotOf8CharactersEndsTheProgram()
        Run(Answer("password"), Answer("short"), AddressOf Shown)
        Assert.Equal({"共有鍵サイズが8文字でないのでウィンドウを閉じます．"}, messages)
        Assert.False(File.Exists("sharedkey.ini"))
        Assert.Null(tray)
    End Sub

    <Fact> Sub DesRoundTripAndTextThatIsNotBase64()
        Dim key As Byte() = Text.Encoding.UTF8.GetBytes("sharedk1")
        Assert.Equal("S0xGUrhXqOc=", EncryptByDES("hello", key))
        Assert.Equal("日本語のテキスト", DecryptByDES(EncryptByDES("日本語のテキスト", key), key))
        ' Text that is not Base64 gives Nothing rather than an exception.
        Assert.Null(DecryptByDES("これは Base64 ではない", key))
    End Sub

End Class
