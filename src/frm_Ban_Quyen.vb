Imports System.IO

Public Class frm_Ban_Quyen

    ''' <summary>
    ''' Asks the server whether any of this machine's MAC addresses is registered under this app
    ''' name. The addresses are sent as one string with "|" given as delimiterChar, and the same
    ''' call refreshes the form-level macaddress field. The machine counts as registered only when
    ''' the response carries non-null data.
    ''' </summary>
    Private Function checkHasRegister() As Boolean
        macaddress = AESHelper.GetAllMacAddresses()
        Dim rsCheckMac As ResponseCheckMac = APIHelper.SendPostRequest(Of ResponseCheckMac)("/checkDeviceRegisterDemo", New With {
            .inputString = macaddress,
            .delimiterChar = "|",
            .app_name = APP_NAME})
        Dim data As UserData = rsCheckMac.data
        Return data IsNot Nothing
    End Function
    ''' <summary>
    ''' Turns the stored credentials into a status code: 0 for no file or rejected credentials, 3
    ''' for an inactive account, 1 for an expired one, 2 when the account has a server session that
    ''' is not on this PC, and 4 when use is allowed. Kiem_Tra_Ban_Quyen99 accepts only 4.
    ''' </summary>
    Public Function checkLogin() As Integer
        Dim fileExists As Boolean = File.Exists(Path_File_Store)
        If Not fileExists Then
            Return 0
        Else
            If fileExists Then
                ' Đọc nội dung của tệp văn bản
                Dim fileContent As String = File.ReadAllText(Path_File_Store).Trim()
                ' Tách dữ liệu thành username và password sử dụng ký tự '|'
                Dim parts As String() = fileContent.Split("|")
                ' The store file must hold "user|password". For example "user1|pw1" gives
                ' parts(0)="user1" and parts(1)="pw1". A file with no '|' makes parts(1) throw
                ' IndexOutOfRangeException.
                Dim usernameStore As String = parts(0)
                Dim passwordStore As String = parts(1)
                ' Sets the shared username before the server answers, so it stays set even when
                ' the checks below fail.
                username = usernameStore
                Dim responsed As LicenseUser = APIHelper.SendPostRequest(Of LicenseUser)("/checkEXPByUsername", New With {
                    .username = username,
                    .password = passwordStore,
                    .app_name = APP_NAME})
                ' Any message other than "200" skips every check below, shows the password-changed
                ' notice and returns 0.
                If responsed.Message = "200" Then
                    Dim userInfo As UserData = responsed.Data
                    Dim active As String = userInfo.active.ToString
                    ' An empty active value is treated as "0". CDbl then needs a numeric string:
                    ' "1" gives 1.0, which counts as active, while "0" returns 3.
                    If String.IsNullOrEmpty(active) Then
                        active = CStr(0)
                    End If
                    Dim isActive As Boolean = CDbl(active) > 0
                    If Not isActive Then
                        Return 3
                    End If
                    ' CStr formats the date with the current culture, unlike the dd/MM/yyyy text
                    ' that the Load handler builds.
                    statusThoiHanSuDung = CStr(Convert.ToDateTime(userInfo.date_expired))
                    Dim soNgay As Integer = Convert.ToInt32(userInfo.songay)
                    ' songay is compared as a day count: -1 shows the expiry date and returns 1,
                    ' while 0 still passes.
                    If soNgay < 0 Then
                        MessageBox.Show("Tài khoản của bạn đã hết hạn sử dụng vào ngày:" & userInfo.date_expired, "Thông báo", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Return 1
                    End If
                    Dim rsSession As UserSessioned = APIHelper.SendPostRequest(Of UserSessioned)("/checkAccLogined", New With {
                        .username = username,
                        .app_name = APP_NAME})
                    ' A "200" here means the account has a recorded session. That session must
                    ' then match this machine's MAC addresses, or the result is 2. With no
                    ' recorded session the result is 4 directly.
                    If rsSession.Message = "200" Then
                        ' macaddress is still empty only when checkLogin runs before the Load
                        ' handler or checkHasRegister has filled it.
                        If macaddress = "" Then
                            macaddress = AESHelper.GetAllMacAddresses()
                        End If
                        Dim checkLoginCurrentPC As ResponsedData = APIHelper.SendPostRequest(Of ResponsedData)("/checkAccLoginCurrentPC", New With {
                            .username = username,
                            .macaddress = macaddress,
                            .app_name = APP_NAME})
                        If checkLoginCurrentPC.message = "200" Then
                            Return 4
                        End If
                        Return 2
                    End If
                    Return 4
                End If
                MessageBox.Show("Tài khoản của bạn đã được thay đổi mật khẩu, vui lòng đăng nhập lại.", "Thông báo", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Login needs a connectivity check first. After a successful dialog, the Load handler is
    ''' re-run with Nothing arguments to refresh the license text, and Using disposes the dialog
    ''' once it closes.
    ''' </summary>
    Private Sub ToolStripLabel1_Click(sender As Object, e As EventArgs) Handles ToolStripLabel1.Click
        If IsConnectedToInternet() Then
            Using dang_ky As New Dang_Nhap_Online()
                dang_ky.ShowDialog()
                If dang_ky.LoginSuccessed Then
                    frm_Ban_Quyen_Load(Nothing, Nothing)
                End If
            End Using
        Else
            MsgBox("Để dùng thử sxCAD yêu cầu phải có kết nối Internet.", vbExclamation + vbOKOnly, "Thông báo!")
        End If
    End Sub
    ''' <summary>
    ''' Follows the same login path as ToolStripLabel1.
    ''' </summary>
    Private Sub tsb_DangNhap_Click(sender As Object, e As EventArgs) Handles tsb_DangNhap.Click
        If IsConnectedToInternet() Then
            Using dang_ky As New Dang_Nhap_Online()
                dang_ky.ShowDialog()
                If dang_ky.LoginSuccessed Then
                    frm_Ban_Quyen_Load(Nothing, Nothing)
                End If
            End Using
        Else
            MsgBox("Để dùng thử sxCAD yêu cầu phải có kết nối Internet.", vbExclamation + vbOKOnly, "Thông báo!")
        End If
    End Sub

    Private Sub ToolStripLabel2_Click(sender As Object, e As EventArgs) Handles ToolStripLabel2.Click
        ' The confirmation is asked before the store file is read. The stored username then
        ' replaces the shared one, so the session updated is the stored account's. Without a file,
        ' the current username is used.
        If username Is Nothing Then
            MessageBox.Show("Bạn chưa đăng nhập.", "Thông báo", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        Dim rs As DialogResult = MessageBox.Show("Bạn muốn đăng xuất tài khoản ?", "Thông báo", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        Dim fileExists As Boolean = File.Exists(Path_File_Store)
        If fileExists Then
            ' Đọc nội dung của tệp văn bản
            Dim fileContent As String = File.ReadAllText(Path_File_Store).Trim()
            ' Tách dữ liệu thành username và password sử dụng ký tự '|'
            Dim parts As String() = fileContent.Split("|")
            Dim usernameStore As String = parts(0)
            Dim passwordStore As String = parts(1)
            username = usernameStore
        End If
        If rs = DialogResult.Yes Then
            Dim rsCheckSession As ResponsedData = APIHelper.SendPostRequest(Of ResponsedData)("/updateSession", New With {
                .username = username,
                .app_name = APP_NAME})
            ' Only a data value of "200" deletes the store file and closes the form. Otherwise the
            ' file stays, so checkLogin will still find it next time.
            If rsCheckSession.data.ToString = "200" Then
                If fileExists Then
                    File.Delete(Path_File_Store)
                End If
                Me.Close()
            Else
                MessageBox.Show("Đăng xuất không thành công.", "Thông báo", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End If
    End Sub
    Private Sub tsb_DangXuat_Click(sender As Object, e As EventArgs) Handles tsb_DangXuat.Click
        ' Uses the same logout logic as ToolStripLabel2, including the order of confirmation, file
        ' read and server call.
        If username Is Nothing Then
            MessageBox.Show("Bạn chưa đăng nhập.", "Thông báo", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        Dim rs As DialogResult = MessageBox.Show("Bạn muốn đăng xuất tài khoản ?", "Thông báo", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        Dim fileExists As Boolean = File.Exists(Path_File_Store)
        If fileExists Then
            ' Đọc nội dung của tệp văn bản
            Dim fileContent As String = File.ReadAllText(Path_File_Store).Trim()
            ' Tách dữ liệu thành username và password sử dụng ký tự '|'
            Dim parts As String() = fileContent.Split("|")
            Dim usernameStore As String = parts(0)
            Dim passwordStore As String = parts(1)
            username = usernameStore
        End If
        If rs = DialogResult.Yes Then
            Dim rsCheckSession As ResponsedData = APIHelper.SendPostRequest(Of ResponsedData)("/updateSession", New With {
                .username = username,
                .app_name = APP_NAME})
            If rsCheckSession.data.ToString = "200" Then
                If fileExists Then
                    File.Delete(Path_File_Store)
                End If
                Me.Close()
            Else
                MessageBox.Show("Đăng xuất không thành công.", "Thông báo", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Form-level MAC list shared by checkHasRegister, checkLogin and the Load handler. It starts
    ''' empty so that checkLogin can tell it has not been filled yet.
    ''' </summary>
    Dim macaddress As String = ""
    ''' <summary>
    ''' Online account details appear only when the store file exists and the server returns data.
    ''' Local licences found by Kiem_Tra_Ban_Quyen, then Kiem_Tra_BQ_USB, take priority over the
    ''' online text.
    ''' </summary>
    Private Sub frm_Ban_Quyen_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        macaddress = AESHelper.GetAllMacAddresses()
        Dim fileExists As Boolean = File.Exists(Path_File_Store)
        If fileExists Then
            ' Đọc nội dung của tệp văn bản
            Dim fileContent As String = File.ReadAllText(Path_File_Store).Trim()
            ' Tách dữ liệu thành username và password sử dụng ký tự '|'
            Dim parts As String() = fileContent.Split("|")
            Dim usernameStore As String = parts(0)
            username = usernameStore
            ' Only the username is sent for the expiry lookup. If Data comes back Nothing, the
            ' label text is left as it was.
            Dim responsed As LicenseUser = APIHelper.SendPostRequest(Of LicenseUser)("/getEXPDate", New With {
                .username = username,
                .app_name = APP_NAME})
            If responsed.Data IsNot Nothing Then
                statusThoiHanSuDung = Convert.ToDateTime(responsed.Data.date_expired).ToString("dd/MM/yyyy")
                Dim status As String = responsed.Data.active.ToString
                ' Worked case: active "1" with songay 12 shows "Còn lại 12 ngày sử dụng." Active
                ' "1" with songay -2 shows the expired text. Any other active value with songay 5
                ' keeps the locked text.
                If status = "1" Then
                    status = "Kích hoạt"
                Else
                    status = "Đang khóa"
                End If
                If Convert.ToInt32(responsed.Data.songay) < 0 Then
                    status = "Đã hết hạn sử dụng"
                End If
                ' And evaluates both operands, and a locked status blocks the day count, so only
                ' the activated text gets replaced.
                If Convert.ToInt32(responsed.Data.songay) >= 0 And status = "Kích hoạt" Then
                    status = "Còn lại " & Convert.ToInt32(responsed.Data.songay) & " ngày sử dụng."
                End If
                If Kiem_Tra_Ban_Quyen() Then
                    txt_thong_tin_ban_quyen.Text = "Bạn đang sử dụng bản quyền: Bản cố định trên 1 máy (Mã gửi qua email)"
                ElseIf Kiem_Tra_BQ_USB() Then
                    txt_thong_tin_ban_quyen.Text = "Bạn đang sử dụng bản quyền: Bản USB sử dụng vình viễn"
                Else
                    Dim checkLoginCurrentPC As ResponsedData = APIHelper.SendPostRequest(Of ResponsedData)("/checkAccLoginCurrentPC", New With {
                .username = username,
                .macaddress = macaddress,
                 .app_name = APP_NAME})
                    ' When the account is not logged in on this PC, the store file is deleted. The
                    ' next Load then takes the no-file branch, and checkLogin returns 0.
                    If checkLoginCurrentPC.message = "200" Then
                        txt_thong_tin_ban_quyen.Text = "Bạn đang sử dụng bản quyền tài khoản online:" & System.Environment.NewLine & "- Tên tài khoản: " & username & System.Environment.NewLine & "- Thời gian sử dụng đến: " & statusThoiHanSuDung & vbNewLine & "- Tình trạng: " & status
                    Else
                        If fileExists Then
                            File.Delete(Path_File_Store)
                        End If
                        txt_thong_tin_ban_quyen.Text = "Click vào ĐĂNG KÝ MỚI phía dưới để đăng ký sử dụng đầy đủ tính năng"
                    End If
                End If
            End If
        Else
            ' With no store file, only the local licence checks run and no server call is made.
            If Kiem_Tra_Ban_Quyen() Then
                txt_thong_tin_ban_quyen.Text = "Bạn đang sử dụng bản quyền: Bản cố định trên 1 máy (Mã gửi qua email)"
            ElseIf Kiem_Tra_BQ_USB() Then
                txt_thong_tin_ban_quyen.Text = "Bạn đang sử dụng bản quyền: Bản USB sử dụng vình viễn"
            Else
                txt_thong_tin_ban_quyen.Text = "Click vào ĐĂNG KÝ ĐỂ SỬ DỤNG phía dưới"
            End If
        End If
    End Sub
    ''' <summary>
    ''' Any local licence returns True without network access. Otherwise the result comes from
    ''' checkLogin, and only code 4 gives True.
    ''' </summary>
    Public Function Kiem_Tra_Ban_Quyen99() As Boolean
        Dim folderExists As Boolean = Directory.Exists(Path_Store)
        If Not Kiem_Tra_Ban_Quyen() AndAlso Not Kiem_Tra_BQ_USB() Then
            ' The device registration check runs only when the Path_Store folder is missing. When
            ' the folder exists, control goes straight to checkLogin.
            If Not folderExists Then
                Dim hasRegister As Boolean = checkHasRegister()
                If Not hasRegister Then
                    Return False
                End If
            End If
            Dim checkLogined As Integer = checkLogin()
            If checkLogined = 0 Then
                Return False
            ElseIf checkLogined = 3 Then
                Return False
            ElseIf checkLogined = 1 Then
                Return False
            ElseIf checkLogined = 2 Then
                Return False
            ElseIf checkLogined = 4 Then
                Return True
            End If
        Else
            Return True
        End If
        ' Reached only if checkLogin returned a value outside 0–4, which none of its shown paths
        ' does.
        Return False
    End Function
    Private Sub ToolStripLabel4_Click(sender As Object, e As EventArgs) Handles ToolStripLabel4.Click
        ' Each dialog is shown modally, and Using disposes it after it closes. The two handlers
        ' share this behaviour.
        Using doimk As New Lay_Lai_mat_khau()
            doimk.ShowDialog()
        End Using
    End Sub
    Private Sub ToolStripButton1_Click(sender As Object, e As EventArgs) Handles ToolStripButton1.Click
        Using doimk As New Lay_Lai_mat_khau()
            doimk.ShowDialog()
        End Using
    End Sub
    Private Sub tsb_DoiMK_Click(sender As Object, e As EventArgs) Handles tsb_DoiMK.Click
        ' Opens the second dialog modally, and its toolbar label and button do the same thing.
        Using doimk As New Doi_Mat_Khau()
            doimk.ShowDialog()
        End Using
    End Sub
    Private Sub ToolStripLabel3_Click(sender As Object, e As EventArgs) Handles ToolStripLabel3.Click
        Using doimk As New Doi_Mat_Khau()
            doimk.ShowDialog()
        End Using
    End Sub
End Class
