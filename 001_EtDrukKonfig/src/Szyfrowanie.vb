Imports System.Security.Cryptography
Imports System.IO
Imports System.Text

Public Class Szyfrowanie

    ' te wartości nie powinny być jawne, 
    '   aby wzmocnić szyfrowanie dane powinny być "zaciemniane" w programie nadmiarem wartości 
    Private passPhrase As String = "d7D76sE6f"
    ''' <summary>
    ''' The salt is used as ASCII bytes, and the derived key depends on passPhrase, salt and
    ''' iteration count together, so changing any one of them makes earlier ciphertext impossible to
    ''' decrypt.
    ''' </summary>
    Private saltValue As String = "f637G6d7e"
    Private passwordIterations As Integer = 2
    ''' <summary>
    ''' Its 16 ASCII characters give 16 bytes, which matches Rijndael's default 128-bit block, the
    ''' IV length that CreateEncryptor and CreateDecryptor require.
    ''' </summary>
    Private initVector As String = "@1B2c3D4e5F6g7H8"
    Private keySize As Integer = 256

    ''' <summary>
    ''' Turns text into Base64: the UTF-8 bytes are encrypted in CBC mode with a key derived from
    ''' the fields, so Decrypt with the same fields reverses it; an empty string still gives one
    ''' padded 16-byte block, which is 24 Base64 characters.
    ''' </summary>
    Function Encrypt(ByVal Tekst As String) As String
        Dim initVectorBytes As Byte()
        initVectorBytes = Encoding.ASCII.GetBytes(initVector)

        Dim saltValueBytes As Byte()
        saltValueBytes = Encoding.ASCII.GetBytes(saltValue)

        Dim plainTextBytes As Byte()
        plainTextBytes = Encoding.UTF8.GetBytes(Tekst)

        Dim password As Rfc2898DeriveBytes
        password = New Rfc2898DeriveBytes(passPhrase, saltValueBytes, passwordIterations)

        Dim keyBytes As Byte()
        ' 256 / 8 gives 32 key bytes, which selects 256-bit Rijndael.
        keyBytes = password.GetBytes(keySize / 8)

        Dim symmetricKey As RijndaelManaged
        symmetricKey = New RijndaelManaged()
        symmetricKey.Mode = CipherMode.CBC

        Dim encryptor As ICryptoTransform
        encryptor = symmetricKey.CreateEncryptor(keyBytes, initVectorBytes)

        Dim memoryStream As MemoryStream
        memoryStream = New MemoryStream()
        Dim cryptoStream As CryptoStream
        cryptoStream = New CryptoStream(memoryStream, encryptor, CryptoStreamMode.Write)
        cryptoStream.Write(plainTextBytes, 0, plainTextBytes.Length)
        ' Writes the padded final block; without it ToArray would miss the last block and Decrypt
        ' would fail.
        cryptoStream.FlushFinalBlock()

        Dim CipherTextBytes As Byte()
        CipherTextBytes = memoryStream.ToArray()
        memoryStream.Close()
        cryptoStream.Close()

        Dim CipherText As String
        CipherText = Convert.ToBase64String(CipherTextBytes)

        Encrypt = CipherText

    End Function

    Function Decrypt(ByVal Tekst As String) As String

        Dim initVectorBytes As Byte()
        initVectorBytes = Encoding.ASCII.GetBytes(initVector)

        Dim saltValueBytes As Byte()
        saltValueBytes = Encoding.ASCII.GetBytes(saltValue)

        Dim CipherTextBytes As Byte()
        ' Throws FormatException if the input is not valid Base64.
        CipherTextBytes = Convert.FromBase64String(Tekst)

        Dim password As Rfc2898DeriveBytes
        password = New Rfc2898DeriveBytes(passPhrase, saltValueBytes, passwordIterations)

        Dim keyBytes As Byte()
        keyBytes = password.GetBytes(keySize / 8)

        Dim symmetricKey As RijndaelManaged
        symmetricKey = New RijndaelManaged()
        symmetricKey.Mode = CipherMode.CBC

        Dim decryptor As ICryptoTransform
        decryptor = symmetricKey.CreateDecryptor(keyBytes, initVectorBytes)

        Dim memoryStream As MemoryStream
        memoryStream = New MemoryStream(CipherTextBytes)

        Dim cryptoStream As CryptoStream
        cryptoStream = New CryptoStream(memoryStream, decryptor, CryptoStreamMode.Read)

        Dim plainTextBytes As Byte()
        ' Padding only makes ciphertext longer, so a buffer of the ciphertext length can hold the
        ' whole plaintext.
        ReDim plainTextBytes(CipherTextBytes.Length)  ' - must be +1, to avoid error reading one-character string
        Dim decryptedByteCount As Integer
        decryptedByteCount = cryptoStream.Read(plainTextBytes, 0, plainTextBytes.Length)
        memoryStream.Close()
        cryptoStream.Close()

        ' Only the bytes actually read are decoded, which leaves out the unused tail of the
        ' buffer.
        Decrypt = Encoding.UTF8.GetString(plainTextBytes, 0, decryptedByteCount)

    End Function

End Class
