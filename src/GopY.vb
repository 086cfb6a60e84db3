''' <summary>
''' Reads the four text boxes when the register button is clicked, builds an HTML email body from
''' them and sends it to a fixed feedback address.
''' </summary>
Public Class GopY

    Private Sub btn_dang_ky_Click(sender As Object, e As EventArgs) Handles btn_dang_ky.Click
        Dim ten As String = txtName.Text
        Dim tel As String = txtPhone.Text
        Dim email As String = txtEmailGui.Text
        Dim noidung As String = txtNoiDung.Text

        Dim tuaDe As String = "Góp ý phần mềm ESPro!"
        ' Each field's text goes into its own paragraph as typed, and the txtNoiDung text comes
        ' last.
        Dim noiDung1 As String = "<p> <b><span style='color: red;'>Thông tin tài khoản của bạn:</span></b> </p>" +
             "<p>- Địa chỉ email của khách: " + email + "</p>" +
             "<p>- Họ tên: " + ten + "</p>" +
             "<p>- Điện thoại: " + tel + "</p>" +
             "<p>- Địa chỉ: " + noidung
        Dim result As Boolean = SendEmail(SENDER_EMAIL, SENDER_PASSWORD, "feedback@vendor.example", tuaDe, noiDung1)

        ' A message appears only when SendEmail returns True; a False result shows nothing.
        If (result) Then
            MsgBox("Gửi Email góp ý thành công.", MsgBoxStyle.Information, "Thông báo!")
        End If

    End Sub
End Class
