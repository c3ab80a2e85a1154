Imports System.Net.NetworkInformation
Imports System.Security.Cryptography
Imports System.Text
Module pt_lic

    ''' <summary>
    ''' The id of this machine that a key must decrypt to: the machine name and the addresses of
    ''' its Ethernet and wireless cards, hashed, so every run on the same machine gives the same id.
    ''' </summary>
    Public Function GetPcId() As String
        Dim aCimek As New List(Of String)
        For Each oKartya As NetworkInterface In NetworkInterface.GetAllNetworkInterfaces()
            If oKartya.NetworkInterfaceType = NetworkInterfaceType.Ethernet Or oKartya.NetworkInterfaceType = NetworkInterfaceType.Wireless80211 Then
                aCimek.Add(oKartya.GetPhysicalAddress().ToString())
            End If
        Next
        aCimek.Sort()
        Dim aHash() As Byte = New SHA1CryptoServiceProvider().ComputeHash(Encoding.UTF8.GetBytes(Environment.MachineName & "|" & String.Join("|", aCimek)))
        Return BitConverter.ToString(aHash, 0, 8).Replace("-", "")
    End Function

End Module
