Imports System.IO
Imports System.Xml.Serialization

''' <summary>
''' The licence checks. A licence is a record (ItemLicense, as XML) fixed to one machine: kept in
''' Path_Store when its key came by e-mail, or on a USB drive. It holds only when it names this
''' machine and the licence server confirms it.
''' </summary>
Module mdl_Ban_Quyen
    Public Const LICENSE_FILE As String = "license.xml"

    Public Function Kiem_Tra_Ban_Quyen() As Boolean
        Return DocBanQuyen(Path.Combine(Path_Store, LICENSE_FILE)).IsValid
    End Function

    Public Function Kiem_Tra_BQ_USB() As Boolean
        Return DriveInfo.GetDrives().Any(Function(d) d.DriveType = DriveType.Removable AndAlso d.IsReady AndAlso DocBanQuyen(Path.Combine(d.RootDirectory.FullName, LICENSE_FILE)).IsValid)
    End Function

    Private Function DocBanQuyen(file As String) As LicenseStatus
        Dim status As New LicenseStatus With {.Message = "Chưa có bản quyền"}
        If Not IO.File.Exists(file) Then Return status
        Try
            Using s = IO.File.OpenRead(file)
                status.License = CType(New XmlSerializer(GetType(ItemLicense)).Deserialize(s), ItemLicense)
            End Using
        Catch ex As InvalidOperationException
            status.Message = "Bản quyền không đọc được"
            Return status
        End Try
        If status.License.PCNAME <> PCNAME Then
            status.Message = "Bản quyền không dành cho máy này"
            Return status
        End If
        Dim answer = APIHelper.SendPostRequest(Of ResponsedData)("/checkLicense", New With {
            .serial_key = status.License.SERIAL_KEY,
            .hdd = status.License.HDD,
            .pcname = status.License.PCNAME,
            .app_name = APP_NAME})
        status.IsValid = answer.message = "200"
        status.Message = If(status.IsValid, "Bản quyền hợp lệ", "Máy chủ bản quyền không xác nhận")
        Return status
    End Function
End Module
