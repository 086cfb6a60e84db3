Imports System.IO

''' <summary>
''' Login window for the online account: it checks the form input, sends the login to the server,
''' and on success saves the user and closes with LoginSuccessed set. It also opens registration and
''' runs password reset by email.
''' </summary>
Public Class Dang_Nhap_Online
    ''' <summary>
    ''' Filled on Load from AESHelper.GetAllMacAddresses and sent with both /checkLoginApp and
    ''' /forceLogin, so it stays empty if a login runs before Load.
    ''' </summary>
    Dim macaddress As String = ""
    ''' <summary>
    ''' Becomes True only after a "200" from /checkLoginApp or /forceLogin, just before Me.Close, so
    ''' a caller can read it after the form closes to tell a real login from a dismissal.
    ''' </summary>
    Public Property LoginSuccessed As Boolean = False
    Private Sub FrmLogin_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        macaddress = AESHelper.GetAllMacAddresses()
        ' KeyPreview lets the form's KeyDown handler see Enter before the focused control does, so
        ' Enter in either text box starts the login.
        Me.KeyPreview = True
        'Lấy tài khoản đã đăng nhập
        If Not My.Settings.username = "" Then
            txtEmail.Text = My.Settings.username
            ' BeginInvoke runs the focus call after Load has finished and the form is shown,
            ' because Focus on a control that is not yet visible has no effect during Load.
            Me.BeginInvoke(New Action(Sub()
                                          txtPassword.Focus()
                                      End Sub))
        End If
    End Sub

    Private Sub lblRegister_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lblRegister.LinkClicked
        ' The registration dialog is modal while this form is hidden. Using disposes it once it
        ' closes, and only then is this form shown again.
        Using tmp As New Dang_ky_online
            Me.Hide()
            tmp.ShowDialog(Me)
        End Using
        Me.Show()
        Me.BringToFront()
        ' After registration, a true Constants.ISREGISTER puts the registered address from
        ' Constants.username into the email box and clears the password, so the user only types
        ' the new password.
        If Constants.ISREGISTER Then
            txtEmail.Text = Constants.username
            txtPassword.Text = ""
            txtPassword.Focus()
        End If
    End Sub
    ''' <summary>
    ''' Overwrites Constants.Path_File_Store with "user|password". Login passes the MD55 value here,
    ''' not the typed text. The folder is created first because File.WriteAllText throws when the
    ''' directory does not exist.
    ''' </summary>
    Private Sub StoreCurrentUserLogin(ByVal _currentUser As String, _password As String)
        Dim sToWrite As String = _currentUser & "|" & _password
        If Not Directory.Exists(Constants.Path_Store) Then
            Directory.CreateDirectory(Constants.Path_Store)
        End If
        File.WriteAllText(Constants.Path_File_Store, sToWrite)
    End Sub

    Private Sub FrmLogin_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Passes Nothing for sender and e, which the click handler never reads.
            btn_dang_nhap_Click(Nothing, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Checks run in order: empty email, email format, then empty password. Each failure shows a
    ''' message, focuses the field and returns before any request is sent.
    ''' </summary>
    Private Sub btn_dang_nhap_Click(sender As Object, e As EventArgs) Handles btn_dang_nhap.Click
        Dim username As String = txtEmail.Text.Trim()
        Dim password As String = txtPassword.Text.Trim()
        If String.IsNullOrEmpty(username) Then
            MessageBox.Show("Bạn chưa nhập địa chỉ Email", "Thông báo")
            txtEmail.Focus()
            Return
        End If
        If Not Constants.IsValidEmailFormat(username) Then
            MessageBox.Show("Địa chỉ email không hợp lệ", "Thông báo")
            txtEmail.Focus()
            Return
        End If
        If String.IsNullOrEmpty(password) Then
            MessageBox.Show("Bạn chưa nhập địa chỉ mật khẩu", "Thông báo")
            txtPassword.Focus()
            Return
        End If
        ' From here on, password holds the AESHelper.MD55 result, and that value goes both to the
        ' server and to the stored file.
        password = AESHelper.MD55(password)
        Dim result As ResponsedData = APIHelper.SendPostRequest(Of ResponsedData)("/checkLoginApp", New With {.username = username, .password = password, .app_name = Constants.APP_NAME, .macaddress = macaddress, .pcName = Constants.PCNAME})
        ' The branch depends on result.data as text. "200" completes the login, "402" asks whether
        ' to force the login, and any other value shows result.message as an error. For example,
        ' data 402 leads to a Yes/No question.
        If result.data.ToString() = "200" Then
            'Lưu trạng thái đăng nhập
            StoreCurrentUserLogin(username, password)
            Constants.username = username
            'Hiển thị menu
            Constants.ISLOGINDED = True
            MessageBox.Show(result.message, "Thông báo", MessageBoxButtons.OK, MessageBoxIcon.Information)
            'Cập nhật lại biến thông báo đăng nhập thành công
            LoginSuccessed = True
            'lưu dữ liệu cho lần đăng nhập tiếp
            My.Settings.username = username
            My.Settings.Save()
            Me.Close()
        ElseIf result.data.ToString() = "402" Then
            Dim dr As DialogResult = MessageBox.Show(result.message, "Thông báo", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            If dr = DialogResult.Yes Then
                ' Yes sends the same fields to /forceLogin. A reply other than "200" shows nothing
                ' and leaves the form open.
                Dim resultrp As ResponsedData = APIHelper.SendPostRequest(Of ResponsedData)("/forceLogin", New With {.username = username, .password = password, .app_name = Constants.APP_NAME, .macaddress = macaddress, .pcName = Constants.PCNAME})
                If resultrp.data.ToString() = "200" Then
                    'Lưu trạng thái đăng nhập
                    StoreCurrentUserLogin(username, password)
                    Constants.username = username
                    'Hiển thị menu
                    Constants.ISLOGINDED = True
                    MessageBox.Show(resultrp.message, "Thông báo", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    'Cập nhật lại biến thông báo đăng nhập thành công
                    LoginSuccessed = True
                    'lưu dữ liệu cho lần đăng nhập tiếp
                    My.Settings.username = username
                    My.Settings.Save()
                    Me.Close()
                End If
            End If
        Else
            MessageBox.Show(result.message, "Thông báo", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If
    End Sub

    ''' <summary>
    ''' Password reset uses the same email checks as login and needs no password.
    ''' </summary>
    Private Sub lblResetPassword_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lblResetPassword.LinkClicked
        Dim username As String = txtEmail.Text.Trim()
        If String.IsNullOrEmpty(username) Then
            MessageBox.Show("Bạn chưa nhập địa chỉ Email", "Thông báo")
            txtEmail.Focus()
            Return
        End If
        If Not Constants.IsValidEmailFormat(username) Then
            MessageBox.Show("Địa chỉ email không hợp lệ", "Thông báo")
            txtEmail.Focus()
            Return
        End If
        Dim dr As DialogResult = MessageBox.Show("Bạn muốn khôi phục mật khẩu?" & Environment.NewLine & "Mật khẩu mới sẽ gởi qua email: " & username, "Thông báo", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        If dr = DialogResult.Yes Then
            Dim resultrp As ResponsedData = APIHelper.SendPostRequest(Of ResponsedData)("/resetPassword", New With {.username = username, .app_name = Constants.APP_NAME})
            ' Here the status is read from resultrp.message and the new password from
            ' resultrp.data, the reverse of how login reads its fields.
            If resultrp.message.ToString() = "200" Then
                Dim newPassword As String = resultrp.data.ToString()
                'Gửi mật khẩu trong email
                Dim ToEmailAddress As String = username
                Dim Subject As String = "Phần mềm sxCAD gửi bạn thông tin mật khẩu khôi phục"
#Region "Phần nội dung email"
                Dim Body As String = "<p> <b><span style='color: red;'>Thông tin tài khoản của bạn:</span></b> </p>" & "<p>- Địa chỉ email: " & username & "</p><p>- Mật khẩu mới: <span style='font-weight: bold; color: red; font-size: 18px;'>" & newPassword & "</span></p>" & "<p><i>Ghi chú: Khi login vào hệ thống, bạn cần thay đổi mật khẩu mới để đảm bảo an toàn bảo mật</i></p>"
#End Region
                ' The email is sent from this client through emailapp.SendEmail. Because the
                ' server has already reset the password at this point, the failure message asks
                ' the user to run the reset again.
                Dim IsSuccessed As Boolean = emailapp.SendEmail(emailapp.SENDER_EMAIL, emailapp.SENDER_PASSWORD, ToEmailAddress, Subject, Body)
                If IsSuccessed Then
                    MessageBox.Show("Mật khẩu mới đã được gởi qua email của bạn.", "Thông báo", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Else
                    MessageBox.Show("Mật khẩu đã được đặt lại nhưng không gửi được email. Vui lòng khôi phục mật khẩu lại.", "Thông báo", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
            Else
                ' When the message is not "200", resultrp.data holds the text shown as the error.
                MessageBox.Show(CStr(resultrp.data), "Thông báo", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End If
    End Sub

End Class
