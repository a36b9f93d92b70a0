Imports System.Security.Cryptography
Imports System.Text

''' <summary>
''' Symmetric encryption of stored credentials and settings texts (AES, key derived in code).
''' PassWord_Crypt encrypts, PassWord_EnCrypt decrypts; "" and Nothing pass through unchanged.
''' </summary>
Public Class CryptEncrypt
    ''' <summary>
    ''' The key is derived once per process from fixed inputs, so every instance and every run can
    ''' decrypt what another one encrypted.
    ''' </summary>
    Private Shared ReadOnly Key As Byte() = New Rfc2898DeriveBytes("oof-settings-store", Encoding.ASCII.GetBytes("OOFManager.CryptEncrypt"), 1000).GetBytes(32)

    Private Shared Function CreateAes() As Aes
        Dim myAes As Aes = Aes.Create()
        myAes.Key = Key
        Return myAes
    End Function

    Public Function PassWord_Crypt(ByVal sText As String) As String
        If String.IsNullOrEmpty(sText) Then Return sText
        Using myAes As Aes = CreateAes()
            ' A fresh random IV for each call makes the same text encrypt differently each time.
            myAes.GenerateIV()
            Dim plain As Byte() = Encoding.UTF8.GetBytes(sText)
            Using enc As ICryptoTransform = myAes.CreateEncryptor()
                Dim cipher As Byte() = enc.TransformFinalBlock(plain, 0, plain.Length)
                ' The stored text is the Base64 of the 16-byte IV followed by the cipher. For
                ' example, 5 UTF-8 bytes pad to one 16-byte block, giving 32 bytes and 44 Base64
                ' characters.
                Return Convert.ToBase64String(myAes.IV.Concat(cipher).ToArray())
            End Using
        End Using
    End Function

    Public Function PassWord_EnCrypt(ByVal sText As String) As String
        If String.IsNullOrEmpty(sText) Then Return sText
        ' Text that is not valid Base64 throws a FormatException here, before any decryption.
        Dim data As Byte() = Convert.FromBase64String(sText)
        Using myAes As Aes = CreateAes()
            myAes.IV = data.Take(16).ToArray()
            Using dec As ICryptoTransform = myAes.CreateDecryptor()
                ' The cipher starts after the 16 IV bytes that PassWord_Crypt put in front.
                Return Encoding.UTF8.GetString(dec.TransformFinalBlock(data, 16, data.Length - 16))
            End Using
        End Using
    End Function
End Class
