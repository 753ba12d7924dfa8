' Encrypts and decrypts text with AES-256 in CBC mode, producing and accepting Base64. The public
' string methods hash the UTF-8 password with SHA-256 and pass the hash to private byte-level
' methods. Those methods derive both key and IV from it with Rfc2898DeriveBytes, using 1000
' iterations and a fixed salt. The same password therefore always yields the same key and IV, and
' both sides must stay identical for a round trip to work.
Imports System.Security.Cryptography
Imports System.Text
Imports System.IO

Public Class EncriptarSHA256

    ''' <summary>
    ''' A Nothing plaintext returns Nothing, and a Nothing password is treated as an empty one.
    ''' </summary>
    Shared Function Encrypt(plainText As String, password As String) As String
        If plainText Is Nothing Then
            Return Nothing
        End If

        If password Is Nothing Then
            password = String.Empty
        End If

        'encode string to bytes
        Dim plainBytes() As Byte = System.Text.Encoding.UTF8.GetBytes(plainText)
        Dim passwordBytes() As Byte = System.Text.Encoding.UTF8.GetBytes(password)

        passwordBytes = SHA256.Create().ComputeHash(passwordBytes)

        Dim bytesEncrypted() As Byte = Encrypt(plainBytes, passwordBytes)

        Return Convert.ToBase64String(bytesEncrypted)
    End Function

    Shared Function Decrypt(encryptedText As String, password As String) As String
        If encryptedText Is Nothing Then
            Return Nothing
        End If

        If password Is Nothing Then
            password = String.Empty
        End If

        'decode base64 string to bytes
        Dim bytesToBeDecrypted() As Byte = Convert.FromBase64String(encryptedText)
        Dim passwordBytes() As Byte = System.Text.Encoding.UTF8.GetBytes(password)

        passwordBytes = SHA256.Create().ComputeHash(passwordBytes)

        Dim bytesDecrypted() As Byte = Decrypt(bytesToBeDecrypted, passwordBytes)

        Return System.Text.Encoding.UTF8.GetString(bytesDecrypted)
    End Function

    Private Shared Function Encrypt(bytesToBeEncrypted() As Byte, passwordBytes() As Byte) As Byte()
        Dim encryptedBytes() As Byte = Nothing

        ' Set your salt here, change it to meet your flavor:
        ' The salt bytes must be at least 8 bytes.
        Dim saltBytes() As Byte = New Byte() {0, 0, 0, 0, 0, 0, 0, 0}

        Using ms As New MemoryStream()
            Using AES As New RijndaelManaged()
                Dim key = New Rfc2898DeriveBytes(passwordBytes, saltBytes, 1000)

                AES.KeySize = 256
                AES.BlockSize = 128
                ' Key and IV come from one derivation stream: the first 32 bytes become the key
                ' and the next 16 the IV. Swapping these two calls changes both values and breaks
                ' decryption of existing data.
                AES.Key = key.GetBytes(AES.KeySize / 8)
                AES.IV = key.GetBytes(AES.BlockSize / 8)

                AES.Mode = CipherMode.CBC

                Using cs As New CryptoStream(ms, AES.CreateEncryptor(), CryptoStreamMode.Write)
                    cs.Write(bytesToBeEncrypted, 0, bytesToBeEncrypted.Length)
                    ' Closing the CryptoStream flushes the final padded block into ms before
                    ' ToArray reads it.
                    cs.Close()
                End Using

                encryptedBytes = ms.ToArray()
            End Using
        End Using

        Return encryptedBytes
    End Function

    Private Shared Function Decrypt(bytesToBeDecrypted() As Byte, passwordBytes() As Byte) As Byte()
        Dim decryptedBytes() As Byte = Nothing

        ' Set your salt here, change it to meet your flavor:
        ' The salt bytes must be at least 8 bytes.
        Dim saltBytes() As Byte = New Byte() {0, 0, 0, 0, 0, 0, 0, 0}

        Using ms As New MemoryStream()
            Using AES As New RijndaelManaged()
                Dim key As New Rfc2898DeriveBytes(passwordBytes, saltBytes, 1000)

                AES.KeySize = 256
                AES.BlockSize = 128
                ' This must mirror Encrypt exactly: same salt, iteration count, sizes, mode and
                ' order of GetBytes calls.
                AES.Key = key.GetBytes(AES.KeySize / 8)
                AES.IV = key.GetBytes(AES.BlockSize / 8)
                AES.Mode = CipherMode.CBC

                Using cs As New CryptoStream(ms, AES.CreateDecryptor(),
                        CryptoStreamMode.Write)
                    cs.Write(bytesToBeDecrypted, 0, bytesToBeDecrypted.Length)
                    ' With a wrong password the padding check normally fails on close and throws a
                    ' CryptographicException.
                    cs.Close()
                End Using
                decryptedBytes = ms.ToArray()
            End Using
        End Using

        Return decryptedBytes
    End Function
End Class
