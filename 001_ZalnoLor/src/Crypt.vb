' Encrypts and decrypts short strings with Rijndael under a key taken from the application
' resources. encryptData puts a fresh random IV in front of the ciphertext and Base64-encodes the
' result. decryptData reverses this, taking the first 16 bytes as the IV. Both read the same
' resource and encode it with code page 1252, so the same key results.
Imports System.IO
Imports System.Text
Imports System.Security.Cryptography
Imports System.Net.NetworkInformation


Public Module Crypt

    Public Function encryptData(ByRef _data As String) As String

        Dim RijndaelAlg As New RijndaelManaged()
        Dim HashMD5 As MD5CryptoServiceProvider = New MD5CryptoServiceProvider
        Dim cStream As CryptoStream

        Dim enc As Encoding = Encoding.GetEncoding(1252)


        ' The resource text becomes the key byte for byte. Its length must be 16, 24 or 32 bytes,
        ' or assigning Key throws.
        Dim keyBytes As Byte() = enc.GetBytes(My.Resources.hash)
        Dim IvBytes As Byte()
        Dim cipherBytes As Byte() = Nothing
        Dim data As Byte()

        HashMD5.Clear()
        RijndaelAlg.Key = keyBytes

        'Create CryptoStream encryption
        RijndaelAlg.GenerateIV()
        ' A new IV on each call makes equal inputs encrypt differently. It is written first so
        ' decryptData can recover it.
        IvBytes = RijndaelAlg.IV

        Dim msEnc As MemoryStream = New MemoryStream
        msEnc.Write(IvBytes, 0, IvBytes.Length)
        cStream = New CryptoStream(msEnc, RijndaelAlg.CreateEncryptor(), CryptoStreamMode.Write)

        data = System.Text.Encoding.UTF8.GetBytes(_data)

        cStream.Write(data, 0, data.Length)
        ' FlushFinalBlock writes the padded last block; without it ToArray would miss the final
        ' bytes.
        cStream.FlushFinalBlock()

        cipherBytes = msEnc.ToArray()
        Dim base64string As String = System.Convert.ToBase64String(cipherBytes)
        cStream.Close()
        RijndaelAlg.Clear()

        Return base64string
    End Function

    Public Function decryptData(ByRef bData As String) As String
        Dim RijndaelAlg As New RijndaelManaged()
        Dim keyBytes As Byte()
        Dim hashMD5 As MD5CryptoServiceProvider = New MD5CryptoServiceProvider
        Dim cipherBytes As Byte()
        Dim cStream As CryptoStream
        Dim uData As Byte()
        Dim uBytes As Int32
        Const IVSIZE As Integer = 16
        Dim enc As Encoding = Encoding.GetEncoding(1252)

        keyBytes = enc.GetBytes(My.Resources.hash)
        RijndaelAlg.Clear()
        hashMD5.Clear()
        cipherBytes = Convert.FromBase64String(bData)
        Dim msDec As MemoryStream = New MemoryStream(cipherBytes)

        Dim temp As Byte() = New Byte(15) {}

        ' The first 16 bytes are the IV that encryptData wrote ahead of the ciphertext.
        msDec.Read(temp, 0, IVSIZE)
        RijndaelAlg.IV = temp
        RijndaelAlg.Key = keyBytes

        'Create CryptoStream encryption
        cStream = New CryptoStream(msDec, RijndaelAlg.CreateDecryptor, CryptoStreamMode.Read)
        ' ReDim takes an upper bound, so the buffer is one byte longer than the ciphertext, which
        ' is never shorter than the plaintext. Example: 19 text bytes pad to 32, so the input is
        ' 48 bytes, the buffer 33 bytes and uBytes 19.
        ReDim uData(CType(msDec.Length - IVSIZE, Int32))
        uBytes = cStream.Read(uData, 0, uData.Length)

        ' Only the bytes actually returned are decoded, so the spare tail of the buffer is
        ' ignored.
        Dim ret As String = Encoding.UTF8.GetString(uData, 0, uBytes)

        cStream.Close()

        RijndaelAlg.Clear()
        Return ret
    End Function


End Module
