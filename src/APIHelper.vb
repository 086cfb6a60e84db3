Imports System.Net
Imports System.Text
Imports Newtonsoft.Json

''' <summary>Calls to the account server, whose address is the AccountServer setting.</summary>
Public Class APIHelper
    ''' <summary>
    ''' Posts body as JSON to the server's path and reads the JSON answer into T; a server that
    ''' cannot be reached gives an empty answer.
    ''' </summary>
    Public Shared Function SendPostRequest(Of T As New)(path As String, body As Object) As T
        Try
            Using client As New WebClient With {.Encoding = Encoding.UTF8}
                client.Headers(HttpRequestHeader.ContentType) = "application/json"
                Dim answer = client.UploadString(My.Settings.AccountServer.TrimEnd("/"c) & path, JsonConvert.SerializeObject(body))
                Return JsonConvert.DeserializeObject(Of T)(answer)
            End Using
        Catch ex As WebException
            Return New T
        End Try
    End Function
End Class

Public Class ResponsedData
    Public Property data As Object
    Public Property message As String
End Class

Public Class ResponseCheckMac
    Public Property data As UserData
End Class

Public Class UserData
    Public Property username As String
    Public Property date_registed As String
    Public Property active As String
    Public Property date_expired As String
    Public Property songay As String
End Class

Public Class LicenseUser
    Public Property Message As String
    Public Property Data As UserData
End Class

Public Class UserSessioned
    Public Property Message As String
End Class
