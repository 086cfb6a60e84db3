Imports System.Net.NetworkInformation

Public Class AESHelper
    ''' <summary>This machine's MAC addresses, joined by "|".</summary>
    Public Shared Function GetAllMacAddresses() As String
        Return String.Join("|", NetworkInterface.GetAllNetworkInterfaces().Select(Function(n) n.GetPhysicalAddress().ToString()).Where(Function(m) m <> "" AndAlso m.Trim("0"c) <> "").Distinct())
    End Function

    ''' <summary>The password hash the account server keeps: mdl_Dang_ky.md5.</summary>
    Public Shared Function MD55(password As String) As String
        Return md5(password)
    End Function
End Class
