' Symmetric encryption of short texts (the saved password, the bot owner, the world file) with
' Rijndael in CBC mode. The key is derived from a pass phrase, salt, hash name and iteration count.
Imports System.Security.Cryptography
Imports System.Text

Public Class RijndaelCrypt

    ''' <summary>Encrypts UTF-8 text and returns it as Base64.</summary>
    Public Shared Function Encrypt(ByVal plainText As String, ByVal passPhrase As String, ByVal saltValue As String, ByVal hashAlgorithm As String, ByVal passwordIterations As Integer, ByVal initVector As String, ByVal keySize As Integer) As String
        Dim plainBytes As Byte() = Encoding.UTF8.GetBytes(If(plainText, ""))
        Using cipher As RijndaelManaged = CreateCipher(passPhrase, saltValue, hashAlgorithm, passwordIterations, initVector, keySize)
            Using transform As ICryptoTransform = cipher.CreateEncryptor()
                Return Convert.ToBase64String(transform.TransformFinalBlock(plainBytes, 0, plainBytes.Length))
            End Using
        End Using
    End Function

    ''' <summary>Decrypts Base64 text made by Encrypt. Anything else throws.</summary>
    Public Shared Function Decrypt(ByVal cipherText As String, ByVal passPhrase As String, ByVal saltValue As String, ByVal hashAlgorithm As String, ByVal passwordIterations As Integer, ByVal initVector As String, ByVal keySize As Integer) As String
        Dim cipherBytes As Byte() = Convert.FromBase64String(cipherText)
        If cipherBytes.Length = 0 Then
            ' Encrypt never gives an empty result, not even for an empty text.
            Throw New CryptographicException("Nothing to decrypt.")
        End If
        Using cipher As RijndaelManaged = CreateCipher(passPhrase, saltValue, hashAlgorithm, passwordIterations, initVector, keySize)
            Using transform As ICryptoTransform = cipher.CreateDecryptor()
                Return Encoding.UTF8.GetString(transform.TransformFinalBlock(cipherBytes, 0, cipherBytes.Length))
            End Using
        End Using
    End Function

    Private Shared Function CreateCipher(ByVal passPhrase As String, ByVal saltValue As String, ByVal hashAlgorithm As String, ByVal passwordIterations As Integer, ByVal initVector As String, ByVal keySize As Integer) As RijndaelManaged
        Dim password As New PasswordDeriveBytes(passPhrase, Encoding.ASCII.GetBytes(saltValue), hashAlgorithm, passwordIterations)
        Dim cipher As New RijndaelManaged
        cipher.Mode = CipherMode.CBC
        ' PasswordDeriveBytes is marked obsolete, but the keys of existing saved texts come from it.
#Disable Warning BC40000
        cipher.Key = password.GetBytes(keySize \ 8)
#Enable Warning BC40000
        cipher.IV = Encoding.ASCII.GetBytes(initVector)
        Return cipher
    End Function

End Class
