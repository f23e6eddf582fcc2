Imports System.Net.NetworkInformation
Imports System.Security.Cryptography

''' <summary>
''' The machine's licence code: the first six hexadecimal characters of the MD5 hash of the first
''' network adapter's MAC address, so a key made for another machine does not match.
''' </summary>
Public Class claseLeerLicMacAdr

    Public Sub Leer_LicenciaMac()
        mLicPc = ""
        For Each nic As NetworkInterface In NetworkInterface.GetAllNetworkInterfaces()
            Dim strMac As String = nic.GetPhysicalAddress().ToString()
            If nic.NetworkInterfaceType <> NetworkInterfaceType.Loopback AndAlso strMac <> "" Then
                Using md5 As New MD5CryptoServiceProvider
                    mLicPc = BitConverter.ToString(md5.ComputeHash(System.Text.Encoding.ASCII.GetBytes(strMac))).Replace("-", "").Substring(0, 6)
                End Using
                Exit For
            End If
        Next
    End Sub

End Class
