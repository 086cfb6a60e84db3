Imports System.Web.Script.Serialization

Public Class Doi_Mat_Khau
    Private Sub Doi_Mat_Khau_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The box is first filled from saved settings, then overwritten by Constants.username when
        ' that is set, so the session value wins when both exist; the box is then locked against
        ' editing.
        If My.Settings.username <> "" Then
            tbUser.Text = My.Settings.username
        End If

        If Constants.username <> "" Then
            tbUser.Text = Constants.username
        End If

        tbUser.ReadOnly = True

    End Sub

    Private Sub btn_cap_nhat_Click(sender As Object, e As EventArgs) Handles btn_cap_nhat.Click
        Dim passold, passnew, passrenew As String
        passold = txtpassold.Text.Trim
        passnew = txtpassnew.Text.Trim
        passrenew = txtpassrenew.Text.Trim

        ' Checks run in the order old, new, confirm, and the first empty field gets a message and
        ' the focus, with no request sent; because of Trim, a field of only spaces counts as
        ' empty.
        If String.IsNullOrEmpty(passold) Then
            MessageBox.Show("Bạn chưa nhập mật khẩu cũ", "Thông báo")
            txtpassold.Focus()
            Exit Sub
        End If

        If String.IsNullOrEmpty(passnew) Then
            MessageBox.Show("Bạn chưa nhập mật khẩu mới", "Thông báo")
            txtpassnew.Focus()
            Exit Sub
        End If

        If String.IsNullOrEmpty(passrenew) Then
            MessageBox.Show("Bạn chưa nhập xác nhận mật khẩu mới", "Thông báo")
            txtpassrenew.Focus()
            Exit Sub
        End If

        If passnew <> passrenew Then
            MessageBox.Show("Hai mật khẩu mới không giống nhau", "Thông báo")
            Exit Sub
        End If

        ' If Constants holds no username, the text of the read-only box is stored there, so the
        ' request and the saved file below use the same name.
        If Constants.username = Nothing Then
            Constants.username = tbUser.Text.Trim
        End If
        'mat khau cu nhập vào
        Dim passoldmd5, passnewmd5 As String
        ' Both passwords go to the server as lowercase hex MD5 digests from md5 in mdl_Dang_ky,
        ' never as typed.
        passoldmd5 = md5(passold)
        passnewmd5 = md5(passnew)
        Dim result As ResponsedData
        result = APIHelper.SendPostRequest(Of ResponsedData)("/changePassword", New With {.username = Constants.username, .password_old = passoldmd5, .password_new = passnewmd5})

        ' Success is recognised only when data equals "200"; any other value shows the server
        ' message as an error and leaves the form open for another try.
        If result.data = "200" Then
            Dim strSave As String
            ' Stored as the username, a pipe, then the 32-character digest (user "an" gives "an|"
            ' plus the hash); WriteAllText replaces any earlier content of the file.
            strSave = Constants.username & "|" & passnewmd5

            'kiểm tra đường dẫn thư mục lưu trữ chưa
            If IO.Directory.Exists(Constants.Path_Store) = False Then
                IO.Directory.CreateDirectory(Constants.Path_Store)
            End If
            IO.File.WriteAllText(Constants.Path_File_Store, strSave)

            MessageBox.Show(result.message, "Thông báo")
            Me.Close()
        Else
            MessageBox.Show(result.message, "Thông báo", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub

        End If

    End Sub
End Class
