''' <summary>
''' Recovers a forgotten password by email. On load the form reads the machine's MAC addresses and
''' prefills the address from saved settings. On click it validates the address and asks for
''' confirmation. It then calls resetPassword with the address as username and emails the returned
''' new password as HTML through emailapp. Here success is detected by message equal to "200", and
''' on failure the response data is shown as the error text.
''' </summary>
Public Class Lay_Lai_mat_khau
    Private macaddress As String = ""

    Private Sub btn_dang_nhap_Click(sender As Object, e As EventArgs) Handles btn_dang_nhap.Click
        Dim emailaddress As String
        emailaddress = txtEmail.Text.Trim

        ' The empty check runs before the format check, so a blank field gets its own message;
        ' both return focus to the box.
        If String.IsNullOrEmpty(emailaddress) Then
            MessageBox.Show("Bạn chưa nhập địa chỉ Email", "Thông báo")
            txtEmail.Focus()
            Exit Sub
        End If

        If Not Constants.IsValidEmailFormat(emailaddress) Then
            MessageBox.Show("Địa chỉ email không hợp lệ", "Thông báo")
            txtEmail.Focus()
            Exit Sub
        End If
        Dim result As DialogResult
        result = MessageBox.Show("Bạn muốn khôi phục mật khẩu?" & Environment.NewLine & "Mật khẩu mới sẽ gởi qua email: " & emailaddress, "Thông báo", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        ' Choosing No ends the handler; the server is contacted only after Yes.
        If result = DialogResult.Yes Then
            Dim rs1 As ResponsedData
            rs1 = APIHelper.SendPostRequest(Of ResponsedData)("/resetPassword", New With {.username = emailaddress, .app_name = Constants.APP_NAME})
            If rs1.message.ToString = "200" Then
                'Thông báo thành công,Nhận 1 chuỗi chứa pass mới,
                Dim passnew As String = rs1.data.ToString

                'Gửi mật khẩu mới qua email OK
                Dim tokenemail, subject_token, body_token As String
                tokenemail = emailaddress
                subject_token = "Phần mềm sxCAD gửi bạn thông tin mật khẩu khôi phục"
                body_token = "<p> <b><span style='color: red;'>Thông tin tài khoản của bạn:</span></b> </p>" & _
                    "<p>- Địa chỉ email: " & emailaddress & "</p>" & _
                    "<p>- Mật khẩu mới: <span style='font-weight: bold; color: red; font-size: 18px;'>" & passnew & "</span></p>" & _
                    "<p><i>Ghi chú: Khi login vào hệ thống, bạn cần thay đổi mật khẩu mới để đảm bảo an toàn bảo mật</i></p>"

                ' The server reset has already succeeded by this point, so if sending fails the
                ' new password exists only in this method, and the user is told to run recovery
                ' again.
                Dim resultt As Boolean = emailapp.SendEmail(emailapp.SENDER_EMAIL, emailapp.SENDER_PASSWORD, tokenemail, subject_token, body_token)
                If resultt Then
                    MessageBox.Show("Mật khẩu mới đã được gởi qua email của bạn.", "Thông báo", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                Else
                    MessageBox.Show("Mật khẩu đã được đặt lại nhưng không gửi được email. Vui lòng khôi phục mật khẩu lại.", "Thông báo", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If

            Else
                MessageBox.Show(CStr(rs1.data), "Thông báo", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub

            End If
        End If

    End Sub

    Private Sub Lay_Lai_mat_khau_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        macaddress = AESHelper.GetAllMacAddresses()
        ' Lets the form receive key events before its child controls do.
        KeyPreview = True
        If My.Settings.username <> "" Then
            txtEmail.Text = My.Settings.username
        End If

    End Sub

End Class
