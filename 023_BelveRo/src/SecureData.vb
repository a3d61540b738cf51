Imports System.IO
Imports System.Security.Cryptography
Imports System.Text

''' <summary>
''' Rijndael in CBC mode with a key derived from passPhrase, saltValue and hashAlgorithm. Encrypt
''' and Decrypt only round-trip when all three properties match on both sides.
''' </summary>
Public Class SecureData
    Private Const initVector As String = "@1B2c3D4e5F6g7H8"
    ''' <summary>
    ''' In bits; GetBytes(keySize \ 8) asks the derivation for 32 bytes, giving a 256-bit key.
    ''' </summary>
    Private Const keySize As Integer = 256
    Public Property passPhrase As String = "PASSPHRASE_PLACEHOLDER"
    ''' <summary>
    ''' Clave con la cual se encripta
    ''' </summary>
    Public Property saltValue As String
    ''' <summary>
    ''' Algoritmo de encriptacion a usar, se recomienda SHA1
    ''' </summary>
    Public Property hashAlgorithm As String = "SHA"
    Private Const passwordIterations = 2

    Public Function Encrypt(plainText As String) As String
        Dim plainTextBytes() As Byte = Encoding.UTF8.GetBytes(plainText)
        Dim keyBytes() As Byte = New PasswordDeriveBytes(Me.passPhrase, Encoding.ASCII.GetBytes(saltValue), Me.hashAlgorithm, passwordIterations).GetBytes(keySize \ 8)
        Dim symmetricKey = New RijndaelManaged() With {
               .Mode = CipherMode.CBC
           }
        Dim encryptor = symmetricKey.CreateEncryptor(keyBytes, Encoding.ASCII.GetBytes(initVector))
        Dim memoryStream = New MemoryStream()
        Dim cryptoStream = New CryptoStream(memoryStream, encryptor, CryptoStreamMode.Write)
        cryptoStream.Write(plainTextBytes, 0, plainTextBytes.Length)
        ' Writes the padded final block; without it the output lacks its last block and Decrypt
        ' cannot unpad it.
        cryptoStream.FlushFinalBlock()
        Dim cipherTextBytes As Byte() = memoryStream.ToArray()
        memoryStream.Close()
        cryptoStream.Close()
        Dim cipherText As String = Convert.ToBase64String(cipherTextBytes)
        Return cipherText
    End Function
    Public Function Decrypt(cipherText As String) As String
        Dim cipherTextBytes As Byte() = Convert.FromBase64String(cipherText)
        Dim keyBytes() As Byte = New PasswordDeriveBytes(Me.passPhrase, Encoding.ASCII.GetBytes(saltValue), Me.hashAlgorithm, passwordIterations).GetBytes(keySize \ 8)
        Dim symmetricKey = New RijndaelManaged() With {
                .Mode = CipherMode.CBC
            }
        Dim decryptor = symmetricKey.CreateDecryptor(keyBytes, Encoding.ASCII.GetBytes(initVector))
        Dim memoryStream = New MemoryStream(cipherTextBytes)
        Dim cryptoStream = New CryptoStream(memoryStream, decryptor, CryptoStreamMode.Read)
        ' Sized to the ciphertext length, which padding makes at least the plaintext length;
        ' decryptedByteCount then limits what is decoded.
        Dim plainTextBytes(cipherTextBytes.Length - 1) As Byte
        Dim decryptedByteCount As Integer = cryptoStream.Read(plainTextBytes, 0, plainTextBytes.Length)
        memoryStream.Close()
        cryptoStream.Close()
        Dim plainText As String = Encoding.UTF8.GetString(plainTextBytes, 0, decryptedByteCount)
        Return plainText
    End Function
End Class
