''' <summary>
''' Collects account details from a Windows Forms dialog, validates them in a fixed order and
''' registers the account through APIHelper POST calls, then opens a session and emails the account
''' details to the user. The MAC address string captured on Load is shared by the demo-device check,
''' the registration request and the session request. RegisterAccount hashes the password, writes
''' "username|hash" to the store file and sets Constants.ISREGISTER, Constants.username and
''' isRegisterSuccessed. The logout handlers later read that file back. The remaining toolbar
''' handlers open the login, password-change and Lay_Lai_mat_khau dialogs modally.
''' </summary>
Public Class Dang_ky_online
    ''' <summary>
    ''' Becomes True only when the server returns non-null data for /register_account.
    ''' btn_dang_ky_Click checks it to decide whether to create a session and send the email, and a
    ''' caller can read it after the form closes.
    ''' </summary>
    Public Property isRegisterSuccessed As Boolean = False
    Dim macaddress As String
    Private Sub Dang_ky_online_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Load runs before any click can happen, so macaddress is filled before any request that
        ' sends it.
        macaddress = AESHelper.GetAllMacAddresses()
    End Sub
    ''' <summary>
    ''' Focus is set here rather than in Load because a control that is not yet visible cannot take
    ''' focus.
    ''' </summary>
    Protected Overrides Sub OnShown(e As EventArgs)
        MyBase.OnShown(e)
        txtEmail.Focus()
    End Sub
    ''' <summary>
    ''' type arrives as "1" to "4", from type.ToString() in btn_dang_ky_Click. Only the hashed
    ''' password leaves this method, both in the request and in the store file.
    ''' </summary>
    Private Sub RegisterAccount(ByVal username As String, ByVal password As String, ByVal name As String, ByVal phone As String, ByVal address As String, ByVal description As String, ByVal type As String)
        password = AESHelper.MD55(password)
        Dim response As ResponsedData = APIHelper.SendPostRequest(Of ResponsedData)("/register_account",
                                                                  New With {.username = username,
                                                                            .password = password,
                                                                            .name = name,
                                                                            .phone = phone,
                                                                            .address = address,
                                                                            .description = description,
                                                                            .type = type,
                                                                            .app_name = Constants.APP_NAME,
                                                                            .macaddress = macaddress})
        ' Success depends only on data being non-null; its content is never inspected.
        Dim isSuccess As Boolean = response.data IsNot Nothing
        If isSuccess Then
            MessageBox.Show("Đăng ký tài khoản thành công.", "Thông báo", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Dim dataFileStore As String = username & "|" & password
            ' The folder is created first because File.WriteAllText throws
            ' DirectoryNotFoundException when the directory is missing.
            If Not System.IO.Directory.Exists(Constants.Path_Store) Then
                System.IO.Directory.CreateDirectory(Constants.Path_Store)
            End If
            System.IO.File.WriteAllText(Constants.Path_File_Store, dataFileStore)
            Constants.ISREGISTER = True
            Constants.username = username
            Me.isRegisterSuccessed = True
            ' Closing the form does not end the caller, so btn_dang_ky_Click keeps running after
            ' this method returns.
            Me.Close()
        Else
            ' The form stays open and isRegisterSuccessed stays False, so the caller returns
            ' without creating a session.
            MessageBox.Show("Đăng ký tài khoản thất bại.", "Thông báo", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

    Private Sub txtPhone_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtPhone.KeyPress
        ' Setting Handled to True drops the keystroke. Control characters such as Backspace pass,
        ' as do digits and '.'.
        If Not [Char].IsControl(e.KeyChar) AndAlso Not [Char].IsDigit(e.KeyChar) AndAlso e.KeyChar <> "."c Then
            e.Handled = True
        End If

        ' only allow one decimal point
        If e.KeyChar = "."c AndAlso (TryCast(sender, TextBox)).Text.IndexOf("."c) > -1 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Each check that fails shows a message, focuses the offending field and returns, so only the
    ''' first problem is reported. The server check for an existing email runs before the password,
    ''' name, phone and address checks, so it makes a request even when those fields are still
    ''' empty.
    ''' </summary>
    Private Sub btn_dang_ky_Click(sender As Object, e As EventArgs) Handles btn_dang_ky.Click
        Dim email As String = txtEmail.Text.Trim()
        Dim pass As String = txtPassword.Text.Trim()
        Dim pass2 As String = txtPassword2.Text.Trim()
        Dim name As String = txtName.Text.Trim()
        Dim phone As String = txtPhone.Text.Trim()
        Dim address As String = txtAddress.Text.Trim()
        Dim description As String = txtDescription.Text.Trim()
        ' 0 means no radio button is checked, and the check before the demo-device step rejects
        ' it. Otherwise 1 to 4 follow the order of the radio buttons.
        Dim type As Integer = 0
        If rdoDungthu.Checked Then
            type = 1
        ElseIf rdo6Thang.Checked Then
            type = 2
        ElseIf rdo12Thang.Checked Then
            type = 3
        ElseIf rdoVinhVien.Checked Then
            type = 4
        End If
        If String.IsNullOrEmpty(email) Then
            MessageBox.Show("Bạn chưa nhập địa chỉ Email", "Thông báo")
            txtEmail.Focus()
            Return
        End If
        If Not Constants.IsValidEmailFormat(email) Then
            MessageBox.Show("Địa chỉ email không hợp lệ", "Thông báo")
            txtEmail.Focus()
            Return
        End If
        Dim responseCheck As ResponsedData = APIHelper.SendPostRequest(Of ResponsedData)("/kiemTraEmailTonTai", New With {.username = email, .app_name = Constants.APP_NAME})
        ' Convert.ToInt16 turns a Nothing data into 0, so a null response reads as "email not
        ' taken". Any count above 0 blocks registration.
        Dim checkExis As Boolean = Convert.ToInt16(responseCheck.data) > 0
        If checkExis Then
            MessageBox.Show("Địa chỉ email: " & email & " đã tồn tại trên hệ thống", "Thông báo")
            txtEmail.Focus()
            txtEmail.SelectAll()
            Return
        End If
        If String.IsNullOrEmpty(pass) Then
            MessageBox.Show("Bạn chưa nhập địa chỉ mật khẩu", "Thông báo")
            txtPassword.Focus()
            Return
        End If
        If String.IsNullOrEmpty(pass2) Then
            MessageBox.Show("Bạn chưa nhập xác nhận mật khẩu", "Thông báo")
            txtPassword2.Focus()
            Return
        End If
        ' Both fields are trimmed first, so "abc " and "abc" count as equal, and the trimmed value
        ' is the one that gets hashed.
        If pass <> pass2 Then
            MessageBox.Show("Hai mật khẩu không giống nhau", "Thông báo")
            txtPassword2.Focus()
            Return
        End If
        If String.IsNullOrEmpty(name) Then
            MessageBox.Show("Bạn chưa nhập tên của bạn", "Thông báo")
            txtName.Focus()
            Return
        End If
        If String.IsNullOrEmpty(phone) Then
            MessageBox.Show("Bạn chưa nhập số điện thoại", "Thông báo")
            txtPhone.Focus()
            Return
        End If
        ' The length includes any '.' typed. Example: "12345678" (8 characters) is rejected, while
        ' "123456789" passes.
        If phone.Length <= 8 Then
            MessageBox.Show("Số điện thoại không hợp lệ", "Thông báo")
            txtPhone.Focus()
            Return
        End If
        If String.IsNullOrEmpty(address) Then
            MessageBox.Show("Bạn chưa nhập địa chỉ", "Thông báo")
            txtAddress.Focus()
            Return
        End If
        If type = 0 Then
            MessageBox.Show("Bạn chưa chọn hình thức đăng ký", "Thông báo")
            Return
        End If
        If type = 1 Then
            ' Only the demo type (1) runs this check. macaddress is sent with "|" as the
            ' delimiter, and a non-null data means this device already has a registered user.
            Dim responseCheckDevice As ResponseCheckMac = APIHelper.SendPostRequest(Of ResponseCheckMac)("/checkDeviceRegisterDemo", New With {.inputString = macaddress, .delimiterChar = "|", .app_name = Constants.APP_NAME})
            Dim userCheck As UserData = responseCheckDevice.data
            If userCheck IsNot Nothing Then
                Dim user As String = userCheck.username
                ' The date string is parsed with the current culture and then shown day-first, for
                ' example "05/03/2024 14:20:00".
                Dim date_registed As String = Convert.ToDateTime(userCheck.date_registed).ToString("dd/MM/yyyy HH:mm:ss")
                MessageBox.Show("Thiết bị này đã đăng ký tài khoản: " & user & " thời điểm: " & date_registed, "Thông báo", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return
            End If
        End If
        RegisterAccount(email, pass, name, phone, address, description, type.ToString())
        ' Without this guard, a failed registration would still create a session and send the
        ' email.
        If Not isRegisterSuccessed Then Return
        ' The session response is not examined, so a failed session creation is silent.
        Dim responseSession As ResponsedData = APIHelper.SendPostRequest(Of ResponsedData)("/createSession",
                                                                         New With {.username = email,
                                                                         .app_name = Constants.APP_NAME,
                                                                         .pcName = Constants.PCNAME,
                                                                         .macaddress = macaddress})

        Dim subject As String = "Phần mềm sxCAD gửi bạn thông tin tài khoản sử dụng Online"
        ' Each user value is HTML-encoded before it is put into the markup, so an input such as
        ' "<b>" appears as "&lt;b&gt;". The description is not included in the email.
        Dim content As String = "<p> <b><span style='color: red;'>Thông tin tài khoản của bạn:</span></b> </p><p>- Địa chỉ email: " & System.Net.WebUtility.HtmlEncode(email) & "</p><p>- Họ tên: " & System.Net.WebUtility.HtmlEncode(name) & "</p><p>- Điện thoại: " & System.Net.WebUtility.HtmlEncode(phone) & "</p><p>- Địa chỉ: " & System.Net.WebUtility.HtmlEncode(address)
        ' A failed send shows no message; only success is reported.
        Dim isSendSuccess As Boolean = emailapp.SendEmail(emailapp.SENDER_EMAIL, emailapp.SENDER_PASSWORD, email, subject, content)
        If isSendSuccess Then
            MsgBox("Gửi thông tin tài khoản của bạn đến Email thành công.", vbInformation, "Thông báo!")
        End If
    End Sub

    ''' <summary>
    ''' This handler, tsb_DangNhap_Click and ToolStripLabel1_Click all open the same dialog modally,
    ''' and Using disposes it once it closes.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Using frm_dnnlhe As New Dang_Nhap_Online
            frm_dnnlhe.ShowDialog()
        End Using
    End Sub

    Private Sub tsb_DangNhap_Click(sender As Object, e As EventArgs) Handles tsb_DangNhap.Click
        Using frm_dnnlhe As New Dang_Nhap_Online
            frm_dnnlhe.ShowDialog()
        End Using
    End Sub

    Private Sub ToolStripLabel1_Click(sender As Object, e As EventArgs) Handles ToolStripLabel1.Click
        Using frm_dnnlhe As New Dang_Nhap_Online
            frm_dnnlhe.ShowDialog()
        End Using
    End Sub

    ''' <summary>
    ''' Requires Constants.username to be set. When the store file exists, the username is reloaded
    ''' from its first field. Logout succeeds only when data converts to the string "200", and then
    ''' the file is deleted and the form closes.
    ''' </summary>
    Private Sub tsb_DangXuat_Click(sender As Object, e As EventArgs) Handles tsb_DangXuat.Click
        If Constants.username Is Nothing Then
            MessageBox.Show("Bạn chưa đăng nhập.", "Thông báo", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If
        Dim dr As DialogResult = MessageBox.Show("Bạn muốn đăng xuất tài khoản ?", "Thông báo", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        ' The file is read whatever the user answers, so Constants.username is refreshed even when
        ' the answer is No.
        Dim fileExistsStore As Boolean = System.IO.File.Exists(Constants.Path_File_Store)
        If fileExistsStore Then
            ' The file must contain at least one "|", otherwise reading content(1) throws
            ' IndexOutOfRangeException.
            Dim content() As String = System.IO.File.ReadAllText(Constants.Path_File_Store).Trim().Split("|"c)
            Dim username As String = content(0)
            Dim password As String = content(1)
            Constants.username = username
        End If
        If dr = DialogResult.Yes Then
            'call api to update session status
            Dim responseUpdate As ResponsedData = APIHelper.SendPostRequest(Of ResponsedData)("/updateSession",
                                                                             New With {.username = Constants.username,
                                                                             .app_name = Constants.APP_NAME})
            ' CStr turns the data into text, so only a response whose data reads exactly "200"
            ' counts as success.
            Dim status As String = CStr(responseUpdate.data)
            If status = "200" Then
                If fileExistsStore Then
                    System.IO.File.Delete(Constants.Path_File_Store)
                End If
                Me.Close()
            Else
                MessageBox.Show("Đăng xuất không thành công.", "Thông báo", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same steps as tsb_DangXuat_Click: a login check, confirmation, reloading the username from
    ''' the store file, then /updateSession with "200" as the only success.
    ''' </summary>
    Private Sub ToolStripLabel2_Click(sender As Object, e As EventArgs) Handles ToolStripLabel2.Click
        If Constants.username Is Nothing Then
            MessageBox.Show("Bạn chưa đăng nhập.", "Thông báo", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If
        Dim dr As DialogResult = MessageBox.Show("Bạn muốn đăng xuất tài khoản ?", "Thông báo", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        Dim fileExistsStore As Boolean = System.IO.File.Exists(Constants.Path_File_Store)
        If fileExistsStore Then
            Dim content() As String = System.IO.File.ReadAllText(Constants.Path_File_Store).Trim().Split("|"c)
            Dim username As String = content(0)
            Dim password As String = content(1)
            Constants.username = username
        End If
        If dr = DialogResult.Yes Then
            'call api to update session status
            Dim responseUpdate As ResponsedData = APIHelper.SendPostRequest(Of ResponsedData)("/updateSession",
                                                                             New With {.username = Constants.username,
                                                                             .app_name = Constants.APP_NAME})
            Dim status As String = CStr(responseUpdate.data)
            If status = "200" Then
                If fileExistsStore Then
                    System.IO.File.Delete(Constants.Path_File_Store)
                End If
                Me.Close()
            Else
                MessageBox.Show("Đăng xuất không thành công.", "Thông báo", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End If
    End Sub

    ''' <summary>
    ''' This handler and ToolStripLabel3_Click both open Doi_Mat_Khau modally and dispose it when it
    ''' closes.
    ''' </summary>
    Private Sub tsb_Doi_Mat_Khau_Click(sender As Object, e As EventArgs) Handles tsb_Doi_Mat_Khau.Click
        Using frm As New Doi_Mat_Khau
            frm.ShowDialog()
        End Using
    End Sub

    Private Sub ToolStripLabel3_Click(sender As Object, e As EventArgs) Handles ToolStripLabel3.Click
        Using frm As New Doi_Mat_Khau
            frm.ShowDialog()
        End Using
    End Sub

    ''' <summary>
    ''' This handler and ToolStripLabel4_Click both open Lay_Lai_mat_khau modally and dispose it
    ''' when it closes.
    ''' </summary>
    Private Sub ToolStripButton1_Click(sender As Object, e As EventArgs) Handles ToolStripButton1.Click
        Using frm As New Lay_Lai_mat_khau
            frm.ShowDialog()
        End Using
    End Sub

    Private Sub ToolStripLabel4_Click(sender As Object, e As EventArgs) Handles ToolStripLabel4.Click
        Using frm As New Lay_Lai_mat_khau
            frm.ShowDialog()
        End Using
    End Sub

End Class
