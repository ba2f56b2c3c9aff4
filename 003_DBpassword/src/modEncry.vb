Imports System
Imports System.IO
Imports System.Text
Imports System.Security.Cryptography

''' <summary>
''' Encrypt and Decrypt derive the key and IV from the same module values. A file written by Encrypt
''' can therefore be read back by Decrypt only while these values stay the same.
''' </summary>
Public Module modEncry
    '  A common set of values that encodes and decodes the message

    Private passPhrase As String = "Big Red Dogs love Pal" ' can be any string
    Private saltValue As String = "somekindofrandom823stuff" ' can be any string
    Private passwordIterations As Integer = 2           ' can be any number
    Private initVector As String = "@1B2c3D4e5F6g7H8"   ' must be 16 bytes
    Private keySize As Integer = 256                 ' can be 192 or 128

    '  This function encrypts an string
    '  It returns a string 
    Function Encrypt(ByVal plainText As String) As String
        Dim initVectorBytes As Byte()
        initVectorBytes = Encoding.ASCII.GetBytes(initVector)
        Dim saltValueBytes As Byte()
        saltValueBytes = Encoding.ASCII.GetBytes(saltValue)
        Dim plainTextBytes As Byte()
        plainTextBytes = Encoding.UTF8.GetBytes(plainText)
        Dim password As New Rfc2898DeriveBytes(passPhrase, saltValueBytes, passwordIterations)
        Dim keyBytes As Byte()
        ' keySize is in bits, so 256 \ 8 asks for 32 bytes, a 256-bit key.
        keyBytes = password.GetBytes(keySize \ 8)
        Dim symmetricKey As New RijndaelManaged()
        symmetricKey.Mode = CipherMode.CBC
        ' ISO10126 fills the padding with random bytes followed by a length byte. Decrypt must use
        ' the same mode to strip the padding correctly.
        symmetricKey.Padding = PaddingMode.ISO10126
        Dim encryptor As ICryptoTransform
        encryptor = symmetricKey.CreateEncryptor(keyBytes, initVectorBytes)
        Dim memoryStream As New MemoryStream()
        Dim cryptoStream As CryptoStream
        cryptoStream = New CryptoStream(memoryStream, _
                                        encryptor, _
                                        CryptoStreamMode.Write)
        cryptoStream.Write(plainTextBytes, 0, plainTextBytes.Length)
        ' This writes the final padded block. With the default 128-bit block, output always grows
        ' to the next multiple of 16 bytes, so 20 bytes of plaintext become 32 and exactly 16 also
        ' become 32.
        cryptoStream.FlushFinalBlock()
        Dim cipherTextBytes As Byte()
        cipherTextBytes = memoryStream.ToArray()
        memoryStream.Close()
        cryptoStream.Close()
        Dim cipherText As String
        cipherText = Convert.ToBase64String(cipherTextBytes)
        Return cipherText
    End Function

    ' This function decrypts an string
    '  It returns a String
    Function Decrypt(ByVal cipherText As String) As String
        Dim initVectorBytes As Byte()
        initVectorBytes = Encoding.ASCII.GetBytes(initVector)
        Dim saltValueBytes As Byte()
        saltValueBytes = Encoding.ASCII.GetBytes(saltValue)
        Dim cipherTextBytes As Byte()
        cipherTextBytes = Convert.FromBase64String(cipherText)
        Dim password As New Rfc2898DeriveBytes(passPhrase, saltValueBytes, passwordIterations)
        Dim keyBytes As Byte()
        keyBytes = password.GetBytes(keySize \ 8)
        Dim symmetricKey As New RijndaelManaged()
        symmetricKey.Mode = CipherMode.CBC
        symmetricKey.Padding = PaddingMode.ISO10126
        Dim decryptor As ICryptoTransform
        decryptor = symmetricKey.CreateDecryptor(keyBytes, initVectorBytes)
        Dim memoryStream As New MemoryStream(cipherTextBytes)
        Dim cryptoStream As CryptoStream
        cryptoStream = New CryptoStream(memoryStream, _
                                        decryptor, _
                                        CryptoStreamMode.Read)
        ' Padding only ever adds bytes, so a buffer the size of the ciphertext can hold the whole
        ' plaintext.
        Dim plainTextBytes(cipherTextBytes.Length - 1) As Byte
        Dim decryptedByteCount As Integer
        decryptedByteCount = cryptoStream.Read(plainTextBytes, _
                                               0, _
                                               plainTextBytes.Length)
        memoryStream.Close()
        cryptoStream.Close()
        Dim plainText As String
        ' Only the decryptedByteCount bytes actually read are decoded, so the unused zero bytes at
        ' the end of the buffer are left out.
        plainText = Encoding.UTF8.GetString(plainTextBytes, _
                                            0, _
                                            decryptedByteCount)
        Return plainText
    End Function
End Module
