Imports System.Security.Cryptography
Imports System.IO
Imports System.Text

''' <summary>
''' Reversibly converts strings to Base64 text and back with DES, using the shared class key for
''' both public calls; encryptString and decryptString delegate to the private Encrypt and Decrypt,
''' which must use the same key and IV for a round trip to work.
''' </summary>
Public Class Security
    Protected Shared key As String = "CHANGEME"
    Public Shared Function encryptString(ByVal strtext As String) As String
        Return Encrypt(strtext, key)
    End Function
    Public Shared Function decryptString(ByVal strtext As String) As String
        Return Decrypt(strtext, key)
    End Function
    Private Shared Function Encrypt(strText As String, strEncrKey As String) As String
        Dim byKey As Byte() = New Byte(-1) {}
        ' The IV is constant, so equal plaintexts always yield equal ciphertexts.
        Dim IV As Byte() = {&H12, &H34, &H56, &H78, &H90, &HAB, &HCD, &HEF}
        Try
            ' Only the first 8 characters are used; their UTF-8 bytes must total exactly 8, the
            ' DES key size, or creating the encryptor throws.
            byKey = System.Text.Encoding.UTF8.GetBytes(Left(strEncrKey, 8))
            Dim des As New DESCryptoServiceProvider()
            Dim inputByteArray As Byte() = Encoding.UTF8.GetBytes(strText)
            Dim ms As New MemoryStream()
            Dim cs As New CryptoStream(ms, des.CreateEncryptor(byKey, IV), CryptoStreamMode.Write)
            cs.Write(inputByteArray, 0, inputByteArray.Length)
            ' Writes the padded final block; without it the last partial block would be missing
            ' from ms.
            cs.FlushFinalBlock()
            Return Convert.ToBase64String(ms.ToArray())
        Catch ex As Exception
            Throw
        End Try
    End Function
    Private Shared Function Decrypt(strText As String, sDecrKey As String) As String
        Dim byKey As Byte() = New Byte(-1) {}
        Dim IV As Byte() = {&H12, &H34, &H56, &H78, &H90, &HAB, &HCD, &HEF}
        Dim inputByteArray As Byte() = New Byte(strText.Length) {}
        Try
            byKey = System.Text.Encoding.UTF8.GetBytes(Left(sDecrKey, 8))
            Dim des As New DESCryptoServiceProvider()
            ' Invalid Base64 throws here and is rethrown to the caller.
            inputByteArray = Convert.FromBase64String(strText)
            Dim ms As New MemoryStream()
            Dim cs As New CryptoStream(ms, des.CreateDecryptor(byKey, IV), CryptoStreamMode.Write)
            cs.Write(inputByteArray, 0, inputByteArray.Length)
            cs.FlushFinalBlock()
            Dim oEncoding As System.Text.Encoding = System.Text.Encoding.UTF8
            Return oEncoding.GetString(ms.ToArray())
        Catch ex As Exception
            Throw
        End Try
    End Function
End Class
