Imports System.Text
Imports System.Security.Cryptography

Public Class Encrypting

    ''' <summary>
    ''' Encrypts the UTF-8 bytes of Text with RC2 and returns Base64. Decrypt reverses it only with
    ''' the same Key, since all four methods build the key and IV identically.
    ''' </summary>
    Public Shared Function Encrypt(Text As String, Key As String) As String
        Dim Provider As New RC2CryptoServiceProvider
        ' The key is always exactly five characters: shorter keys are padded with #, longer ones
        ' are cut. So "ab" becomes "ab###" and "abcdefg" becomes "abcde", and keys sharing their
        ' first five characters encrypt alike.
        Provider.Key = Encoding.UTF8.GetBytes(Key.PadRight(5, "#").Substring(0, 5))
        ' Decrypt and the URL-token methods set this same IV; changing it in one place stops
        ' existing data from decrypting.
        Provider.IV = {65, 110, 68, 26, 69, 178, 200, 219}
        Dim Encryptor As ICryptoTransform = Provider.CreateEncryptor
        Dim byteArray() As Byte = Encoding.UTF8.GetBytes(Text)
        Dim InMemoryStream As New IO.MemoryStream
        Dim CryptoStream As New CryptoStream(InMemoryStream, Encryptor, CryptoStreamMode.Write)
        CryptoStream.Write(byteArray, 0, byteArray.Length)
        ' FlushFinalBlock writes the last padded block; without it the output would lack its final
        ' bytes.
        CryptoStream.FlushFinalBlock()
        Return Convert.ToBase64String(InMemoryStream.ToArray)
    End Function

    Public Shared Function Decrypt(Text As String, Key As String) As String
        ' VB string equality treats Nothing as empty, so Nothing also returns String.Empty without
        ' touching the key.
        If Text = String.Empty Then Return String.Empty
        Dim Provider As New RC2CryptoServiceProvider
        Provider.Key = Encoding.UTF8.GetBytes(Key.PadRight(5, "#").Substring(0, 5))
        Provider.IV = {65, 110, 68, 26, 69, 178, 200, 219}
        Dim Encryptor As ICryptoTransform = Provider.CreateDecryptor
        Dim byteArray() As Byte = Convert.FromBase64String(Text)
        Dim InMemoryStream As New IO.MemoryStream
        Dim CryptoStream As New CryptoStream(InMemoryStream, Encryptor, CryptoStreamMode.Write)
        CryptoStream.Write(byteArray, 0, byteArray.Length)
        CryptoStream.FlushFinalBlock()
        Return Encoding.UTF8.GetString(InMemoryStream.ToArray)
    End Function

    ''' <summary>
    ''' Produces the same ciphertext as Encrypt, but encoded with UrlTokenEncode so it can sit in a
    ''' URL. Read it back with DecryptFromUrlToken, not Decrypt, since the two encodings differ.
    ''' </summary>
    Public Shared Function EncryptAsUrlToken(Text As String, Key As String) As String
        Dim Provider As New RC2CryptoServiceProvider
        Provider.Key = Encoding.UTF8.GetBytes(Key.PadRight(5, "#").Substring(0, 5))
        Provider.IV = {65, 110, 68, 26, 69, 178, 200, 219}
        Dim Encryptor As ICryptoTransform = Provider.CreateEncryptor
        Dim byteArray() As Byte = Encoding.UTF8.GetBytes(Text)
        Dim InMemoryStream As New IO.MemoryStream
        Dim CryptoStream As New CryptoStream(InMemoryStream, Encryptor, CryptoStreamMode.Write)
        CryptoStream.Write(byteArray, 0, byteArray.Length)
        CryptoStream.FlushFinalBlock()
        Return Web.HttpServerUtility.UrlTokenEncode(InMemoryStream.ToArray)
    End Function

    Public Shared Function DecryptFromUrlToken(Text As String, Key As String) As String
        If Text = String.Empty Then Return String.Empty
        Dim Provider As New RC2CryptoServiceProvider
        Provider.Key = Encoding.UTF8.GetBytes(Key.PadRight(5, "#").Substring(0, 5))
        Provider.IV = {65, 110, 68, 26, 69, 178, 200, 219}
        Dim Encryptor As ICryptoTransform = Provider.CreateDecryptor
        Dim byteArray() As Byte = Web.HttpServerUtility.UrlTokenDecode(Text)
        Dim InMemoryStream As New IO.MemoryStream
        Dim CryptoStream As New CryptoStream(InMemoryStream, Encryptor, CryptoStreamMode.Write)
        CryptoStream.Write(byteArray, 0, byteArray.Length)
        CryptoStream.FlushFinalBlock()
        Return Encoding.UTF8.GetString(InMemoryStream.ToArray)
    End Function

End Class
