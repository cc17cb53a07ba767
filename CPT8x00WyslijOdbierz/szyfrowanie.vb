Imports System.IO
Imports System.Text
Imports System.Security.Cryptography

''' <summary>
''' Encrypts and decrypts strings with Rijndael in CBC mode, turning text into Base64 ciphertext and
''' back. Each method rebuilds the key from the passphrase, salt, hash name and iteration count
''' through PasswordDeriveBytes, and uses the same fixed initialization vector. Output from Encrypt
''' therefore decrypts only where these fields hold the same values.
''' </summary>
Public Class Szyfrowanie

    Private passPhrase As String = "PASSPHRASE_PLACEHOLDER"      ' np. hasło
    Private saltValue As String = "SALT_PLACEHOLDER"       ' nazwa sól - może nią być jakikolwiek ciąg znaków
    Private hashAlgorithm As String = "SHA1"         ' algorytm - może być SHA1 lub MD5
    Private passwordIterations As Integer = 2                 ' liczba iteracji algorytmu
    ''' <summary>
    ''' Encoded as ASCII, so 16 characters give the 16-byte vector that Rijndael's default 128-bit
    ''' block requires; any other length makes CreateEncryptor or CreateDecryptor fail.
    ''' </summary>
    Private initVector As String = "@1B2c3D4e5F6g7H8" ' musi mieć dokładnie 16 znaków
    ''' <summary>
    ''' Divided by 8 at key derivation: 256 gives a 32-byte key.
    ''' </summary>
    Private keySize As Integer = 256                ' rozmiar klucza -  może być  128, 192 i 256

    Function Encrypt(ByVal Tekst As String) As String

        Dim initVectorBytes As Byte()
        initVectorBytes = Encoding.ASCII.GetBytes(initVector)

        Dim saltValueBytes As Byte()
        saltValueBytes = Encoding.ASCII.GetBytes(saltValue)

        Dim plainTextBytes As Byte()
        ' UTF-8 keeps any characters intact; Decrypt decodes with UTF-8 to match.
        plainTextBytes = Encoding.UTF8.GetBytes(Tekst)

        Dim password As PasswordDeriveBytes
        password = New PasswordDeriveBytes(passPhrase, saltValueBytes, hashAlgorithm, passwordIterations)

        Dim keyBytes As Byte()
        ' In VB, / yields a Double, so 256 / 8 = 32.0, and CInt converts it to 32 bytes.
        keyBytes = password.GetBytes(CInt(keySize / 8))

        Dim symmetricKey As RijndaelManaged
        symmetricKey = New RijndaelManaged()

        symmetricKey.Mode = CipherMode.CBC    ' Najlepszy w tym przypadku

        Dim Tmp As ICryptoTransform = symmetricKey.CreateEncryptor(keyBytes, initVectorBytes)

        Dim memoryStream As MemoryStream
        memoryStream = New MemoryStream()

        Dim cryptoStream As CryptoStream = New CryptoStream(memoryStream, Tmp, CryptoStreamMode.Write)

        cryptoStream.Write(plainTextBytes, 0, plainTextBytes.Length)

        ' Emits the final padded block. For example, a 5-byte text becomes one 16-byte block,
        ' which is 24 Base64 characters.
        cryptoStream.FlushFinalBlock()

        Dim cipherTextBytes As Byte()
        cipherTextBytes = memoryStream.ToArray()

        memoryStream.Close()
        cryptoStream.Close()

        Dim cipherText As String
        cipherText = Convert.ToBase64String(cipherTextBytes)

        Dim Tmp1 As String = cipherText

        Encrypt = Tmp1

    End Function


    Function Decrypt(ByVal Tekst As String) As String

        Dim initVectorBytes As Byte()
        initVectorBytes = Encoding.ASCII.GetBytes(initVector)

        Dim saltValueBytes As Byte()
        saltValueBytes = Encoding.ASCII.GetBytes(saltValue)

        Dim cipherTextBytes As Byte()
        ' Input that is not valid Base64 throws here, before any key work.
        cipherTextBytes = Convert.FromBase64String(Tekst)

        Dim password As PasswordDeriveBytes
        password = New PasswordDeriveBytes(passPhrase, saltValueBytes, hashAlgorithm, passwordIterations)

        Dim keyBytes As Byte()
        keyBytes = password.GetBytes(CInt(keySize / 8))

        Dim symmetricKey As RijndaelManaged
        symmetricKey = New RijndaelManaged()

        symmetricKey.Mode = CipherMode.CBC    ' Najlepszy w tym przypadku

        Dim Tmp As ICryptoTransform = symmetricKey.CreateDecryptor(keyBytes, initVectorBytes)

        Dim memoryStream As MemoryStream
        memoryStream = New MemoryStream(cipherTextBytes)

        Dim cryptoStream As CryptoStream
        cryptoStream = New CryptoStream(memoryStream, Tmp, CryptoStreamMode.Read)

        Dim PlainTextBytes As Byte()
        ' ReDim takes an upper bound, so the buffer has cipherTextBytes.Length + 1 elements. This
        ' is never smaller than the unpadded plaintext.
        ReDim PlainTextBytes(cipherTextBytes.Length)

        Dim DecyrptedByteCount As Integer
        DecyrptedByteCount = cryptoStream.Read(PlainTextBytes, 0, PlainTextBytes.Length)

        memoryStream.Close()
        cryptoStream.Close()

        Dim plainText As String
        ' Decodes only the bytes actually read, so the unused zeroed tail of the buffer is
        ' excluded.
        plainText = Encoding.UTF8.GetString(PlainTextBytes, 0, DecyrptedByteCount)

        Dim Tmp1 As String = plainText

        Decrypt = Tmp1

    End Function


End Class
