Imports System.Security.Cryptography

''' <summary>
''' Reads the licence file's line: Base64 text, TripleDES (ECB) keyed by the MD5 hash of the
''' product's pass phrase.
''' </summary>
Public Class EncDecMD5

    Private Const strFrase As String = "CalvaVik.Web"

    Public Function DecryptPassword(ByVal strCifrado As String) As String
        Using md5 As New MD5CryptoServiceProvider, des As New TripleDESCryptoServiceProvider
            des.Key = md5.ComputeHash(System.Text.Encoding.UTF8.GetBytes(strFrase))
            des.Mode = CipherMode.ECB
            Dim bytCifrado As Byte() = Convert.FromBase64String(strCifrado)
            Return System.Text.Encoding.UTF8.GetString(des.CreateDecryptor().TransformFinalBlock(bytCifrado, 0, bytCifrado.Length))
        End Using
    End Function

End Class
