Imports System.IO
Imports System.Security.Cryptography
Imports System.Text

''' <summary>
''' The module-level variables here are shared by Main, the Maintain form and the input dialogs.
''' Each one reads or sets them instead of passing values as parameters.
''' </summary>
Module Module1

#Region " global vars "

#Region "password"

    '共通的に使う変数．
    'Common variables
    '登録されるパスワード
    '    password to be registered
    Public Passwd As String

    'パスワードチェック用
    'password check
    Public PasswdOK As Integer

#End Region

#Region "shared key"

    'shared key
    Public Sharedkey As String

    ''' <summary>
    ''' Every caller treats SharedkeyOK 0 as a shared key that is not 8 characters long.
    ''' </summary>
    Public SharedkeyOK As Integer

    'encryption shared key
    Public EncSharedkey As String

#End Region

#Region "plain text"

    'plain text
    Public PlainText As String

#End Region

#End Region

#Region "encription function"


    ''' <summary>
    ''' This encrypts the UTF-8 bytes of str with DES, using byteskey as both key and IV, so
    ''' byteskey must be 8 bytes long. The provider's default CBC mode and PKCS7 padding apply. For
    ''' example, an 8-character key plus ten zeros is 18 bytes, pads to 24 bytes and returns 32
    ''' Base64 characters.
    ''' </summary>
    Public Function EncryptByDES(ByVal str As String, ByVal byteskey As Byte()) As String
        'DES CLASS!!!
        Dim objAlg As New System.Security.Cryptography.DESCryptoServiceProvider

        objAlg.Key = byteskey
        objAlg.IV = byteskey

        Dim objICrypto As ICryptoTransform
        Dim byteValue() As Byte
        Dim byteEncrypt() As Byte
        Dim objCStream As CryptoStream
        Dim objMStream As New MemoryStream

        byteValue = System.Text.Encoding.UTF8.GetBytes(str)
        objICrypto = objAlg.CreateEncryptor
        objCStream = _
            New CryptoStream(objMStream, objICrypto, _
                             System.Security.Cryptography.CryptoStreamMode.Write)
        objCStream.Write(byteValue, 0, byteValue.Length)
        ' FlushFinalBlock writes the padded last block. ToArray is read after it, so the output
        ' holds every block.
        objCStream.FlushFinalBlock()

        byteEncrypt = objMStream.ToArray

        objCStream.Close()
        objMStream.Close()
        Return Convert.ToBase64String(byteEncrypt)
    End Function

    ''' <summary>
    ''' This reverses EncryptByDES with the same rule of key bytes as IV, and returns Nothing
    ''' instead of throwing on bad input.
    ''' </summary>
    Public Function DecryptByDES(ByVal str As String, ByVal byteskey As Byte()) As String
        Dim objAlg As New System.Security.Cryptography.DESCryptoServiceProvider

        objAlg.Key = byteskey
        objAlg.IV = byteskey

        Dim objICrypto As ICryptoTransform
        Dim byteValue() As Byte
        Dim objCStream As CryptoStream
        Dim objMStream As MemoryStream

        ' if base64 encription failed
        Try
            byteValue = Convert.FromBase64String(str)
        Catch ex As Exception
            ' Exit Function here returns the default value Nothing, which the callers test for.
            Exit Function
        End Try

        objMStream = New MemoryStream(byteValue)
        objICrypto = objAlg.CreateDecryptor

        objCStream = _
            New CryptoStream(objMStream, objICrypto, _
                             System.Security.Cryptography.CryptoStreamMode.Read)

        Dim objStreamReader = New StreamReader(objCStream, System.Text.Encoding.UTF8)

        Dim retstr As String
        Try
            ' A wrong key usually shows up here as a padding error while reading, which the Catch
            ' turns into Nothing. A wrong key that still passes the padding check gives garbage
            ' text, so callers also check the ten-zero suffix.
            retstr = objStreamReader.ReadToEnd()
            objStreamReader.Close()
            objCStream.Close()
        Catch
            retstr = Nothing
        End Try
        objMStream.Close()
        Return retstr

    End Function

#End Region


End Module
