Imports System.Text
Imports System.Web.Script.Serialization
Imports System.Runtime.InteropServices

Module mdl_Dang_ky
    <DllImport("wininet.dll", EntryPoint:="InternetGetConnectedState")> _
    Private Function InternetGetConnectedState(ByRef description As Integer, ByVal reservedValue As Integer) As Boolean
    End Function

    ''' <summary>
    ''' Returns the raw 16-byte MD5 digest of the UTF-8 bytes of data; the result is a one-way hash
    ''' and cannot be reversed.
    ''' </summary>
    Public Function encryptData(ByVal data As String) As Byte()
        Dim swMd5 As New System.Security.Cryptography.MD5CryptoServiceProvider
        Dim bytesOfData() As Byte
        Dim ue As New System.Text.UTF8Encoding
        bytesOfData = swMd5.ComputeHash(ue.GetBytes(data))

        Return bytesOfData
    End Function

    ''' <summary>
    ''' Turns that digest into 32 lowercase hex characters; for example, bytes 0A 1B become "0a1b"
    ''' once BitConverter's dashes are removed.
    ''' </summary>
    Public Function md5(ByVal data As String) As String
        Return BitConverter.ToString(encryptData(data)).Replace("-", "").ToLower
    End Function

    Public Function IsConnectedToInternet() As Boolean
        Dim Desc As Integer

        ' Only the Boolean result is used; the connection flags written to Desc are ignored.
        Return InternetGetConnectedState(Desc, 0)
    End Function
End Module
