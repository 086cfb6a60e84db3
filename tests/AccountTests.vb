Imports System.Net.NetworkInformation

''' <summary>
''' The account windows against the account server and mail server stand-ins that tests/run.sh
''' starts on 127.0.0.1, each test with a new e-mail address and no stored sign-in.
''' </summary>
Public Class AccountTests
    Implements IDisposable

    Private ReadOnly _email As String = "u" & Guid.NewGuid().ToString("N").Substring(0, 10) & "@test.example"
    Private ReadOnly _mail As String = Environment.GetEnvironmentVariable("ESTIMATE_MAIL_DIR")

    Public Sub New()
        UseStandIns()
        If File.Exists(Path_File_Store) Then File.Delete(Path_File_Store)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        CloseWindows()
        If File.Exists(Path_File_Store) Then File.Delete(Path_File_Store)
    End Sub

    ''' <summary>The messages the sign-up window answers with when its button is pressed.</summary>
    Private Shared Function SignUp(f As Dang_ky_online, ParamArray replies As Action(Of Form)()) As List(Of String)
        Drive(Sub() Press(f.btn_dang_ky), replies)
        Return Shown.ToList
    End Function

    ''' <summary>A sign-up window shown and filled in for an address, for twelve months or a trial.</summary>
    Private Shared Function FilledSignUp(email As String, password As String, trial As Boolean) As Dang_ky_online
        Dim f As New Dang_ky_online
        f.Show()
        f.txtEmail.Text = email
        f.txtPassword.Text = password
        f.txtPassword2.Text = password
        f.txtName.Text = "Nguyễn Văn A"
        f.txtPhone.Text = "0912345678"
        f.txtAddress.Text = "Hà Nội"
        If trial Then f.rdoDungthu.Checked = True Else f.rdo12Thang.Checked = True
        Return f
    End Function

    ''' <summary>A registered account for this test's e-mail address, signed in.</summary>
    Private Sub Register(Optional password As String = "matkhau1")
        SignUp(FilledSignUp(_email, password, False), Reply(DialogResult.OK), Reply(DialogResult.OK))
    End Sub

    ''' <summary>The messages mailed to an address so far.</summary>
    Private Function MailTo(address As String) As String()
        Return Directory.GetFiles(_mail).Select(Function(m) File.ReadAllText(m)).Where(Function(m) m.Contains(address)).ToArray
    End Function

    <Fact>
    Sub SignUpChecksItsFieldsInTurn()
        Dim f As New Dang_ky_online
        f.Show()
        Dim message = Function() SignUp(f, Reply(DialogResult.OK)).Single()
        Assert.EndsWith("Bạn chưa nhập địa chỉ Email", message())
        f.txtEmail.Text = "khong-phai-email"
        Assert.EndsWith("Địa chỉ email không hợp lệ", message())
        f.txtEmail.Text = _email
        f.txtPassword.Text = "a"
        f.txtPassword2.Text = "b"
        Assert.EndsWith("Hai mật khẩu không giống nhau", message())
        f.txtPassword2.Text = "a"
        f.txtName.Text = "A"
        f.txtPhone.Text = "0912"
        Assert.EndsWith("Số điện thoại không hợp lệ", message())
        f.txtPhone.Text = "0912345678"
        f.txtAddress.Text = "Huế"
        f.rdoDungthu.Checked = False
        Assert.EndsWith("Bạn chưa chọn hình thức đăng ký", message())
        Assert.False(File.Exists(Path_File_Store))
    End Sub

    ''' <summary>Points the account or mail setting at a port of this machine where nothing listens.</summary>
    Private Shared Sub Unreachable(setting As String)
        Global.Estimate.My.MySettings.Default.Item(setting) = If(setting = "MailPort", CObj(1), "http://127.0.0.1:1/")
    End Sub

    <Fact>
    Sub SignUpCreatesTheAccountKeepsItSignedInAndMailsIt()
        ' A sign-up the server does not take keeps no sign-in and mails nothing.
        Unreachable("AccountServer")
        Assert.Contains("Đăng ký tài khoản thất bại.", SignUp(FilledSignUp(_email, "matkhau1", False), Reply(DialogResult.OK)).Single())
        UseStandIns()
        Assert.False(File.Exists(Path_File_Store))
        Assert.Empty(MailTo(_email))
        Register()
        Assert.Equal(_email & "|" & md5("matkhau1"), File.ReadAllText(Path_File_Store))
        ' The mail holds the account's details but not its password.
        Assert.DoesNotContain("matkhau1", Assert.Single(MailTo(_email)))
        ' The address is now taken.
        Dim again As New Dang_ky_online
        again.Show()
        again.txtEmail.Text = _email
        Assert.Contains("đã tồn tại trên hệ thống", SignUp(again, Reply(DialogResult.OK)).Single())
        ' A trial on this device bars a second one.
        SignUp(FilledSignUp("trial" & _email, "x", True), Reply(DialogResult.OK), Reply(DialogResult.OK))
        Assert.Contains("Thiết bị này đã đăng ký tài khoản: trial" & _email, SignUp(FilledSignUp("trial2" & _email, "x", True), Reply(DialogResult.OK)).Single())
    End Sub

    <Fact>
    Sub SignInChecksThePasswordAsksBeforeTakingOverAndRemembersTheUser()
        Register()
        File.Delete(Path_File_Store)
        Dim f As New Dang_Nhap_Online
        f.Show()
        f.txtEmail.Text = _email
        f.txtPassword.Text = "sai"
        Drive(Sub() Press(f.btn_dang_nhap), Reply(DialogResult.OK))
        Assert.Contains("Sai tài khoản hoặc mật khẩu", Shown.Single())
        Assert.False(f.LoginSuccessed)
        ' Signed in on another machine: the window asks before taking the account over; Enter signs in too.
        APIHelper.SendPostRequest(Of ResponsedData)("/createSession", New With {.username = _email, .macaddress = "OTHER"})
        f.txtPassword.Text = "matkhau1"
        Drive(Sub() f.GetType().GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f, {New KeyEventArgs(Keys.Enter)}),
              Reply(DialogResult.Yes), Reply(DialogResult.OK))
        Assert.Contains("đăng nhập trên máy khác", Shown(0))
        Assert.True(f.LoginSuccessed)
        Assert.Equal(_email, Global.Estimate.My.MySettings.Default.username)
        Assert.Equal(_email & "|" & md5("matkhau1"), File.ReadAllText(Path_File_Store))
        ' Under Mono, user settings given in the program's own config are read back empty at each start.
        Assert.Null(Configuration.ConfigurationManager.OpenExeConfiguration(GetType(Estimate_Main).Assembly.Location).GetSection("userSettings/Estimate.My.MySettings"))
    End Sub

    <Fact>
    Sub SignOutFromTheSignUpWindowEndsAPlainSignIn()
        Register()
        File.Delete(Path_File_Store)
        Constants.username = Nothing
        Dim f As New Dang_Nhap_Online
        f.Show()
        f.txtEmail.Text = _email
        f.txtPassword.Text = "matkhau1"
        Drive(Sub() Press(f.btn_dang_nhap), Reply(DialogResult.OK))
        Dim signUp As New Dang_ky_online
        signUp.Show()
        ' A server that does not answer leaves the sign-in as it was.
        Unreachable("AccountServer")
        Drive(Sub() Press(signUp.tsb_DangXuat), Reply(DialogResult.Yes), Reply(DialogResult.OK))
        Assert.Contains("Đăng xuất không thành công.", Shown(1))
        Assert.True(File.Exists(Path_File_Store))
        UseStandIns()
        Drive(Sub() Press(signUp.tsb_DangXuat), Reply(DialogResult.Yes))
        Assert.False(File.Exists(Path_File_Store))
        Assert.Equal("404", APIHelper.SendPostRequest(Of ResponsedData)("/checkAccLoginCurrentPC", New With {.username = _email, .macaddress = AESHelper.GetAllMacAddresses()}).message)
    End Sub

    <Fact>
    Sub AccountDialogsAreDisposedWhenTheyClose()
        Dim signUp As New Dang_ky_online
        signUp.Show()
        Dim licence As New frm_Ban_Quyen
        licence.Show()
        ' A dialog left for Mono's finalizer to dispose fails there and ends the program.
        Dim dialogs As New List(Of Form)
        For Each item In {signUp.tsb_DangNhap, signUp.tsb_Doi_Mat_Khau, signUp.ToolStripButton1, licence.tsb_DangNhap, licence.tsb_DoiMK, licence.ToolStripButton1}
            Drive(Sub() Press(item),
                  Sub(d)
                      dialogs.Add(d)
                      d.Close()
                  End Sub)
        Next
        Assert.All(dialogs.Where(Function(d) d.GetType().Assembly Is GetType(Dang_ky_online).Assembly), Sub(d) Assert.True(d.IsDisposed, d.Name))
    End Sub

    <Fact>
    Sub ResetPasswordMailsANewOneThatSignsIn()
        Register()
        Dim f As New Lay_Lai_mat_khau
        f.Show()
        f.txtEmail.Text = _email
        ' A new password that cannot be mailed is told of.
        Unreachable("MailPort")
        Drive(Sub() Press(f.btn_dang_nhap), Reply(DialogResult.Yes), Reply(DialogResult.OK))
        Assert.Contains("không gửi được email", Shown(1))
        UseStandIns()
        Drive(Sub() Press(f.btn_dang_nhap), Reply(DialogResult.Yes), Reply(DialogResult.OK))
        ' A second mail, after the sign-up's, carries the new password; the old one no longer signs in.
        Assert.Equal(2, MailTo(_email).Length)
        Dim answer = APIHelper.SendPostRequest(Of ResponsedData)("/checkLoginApp", New With {.username = _email, .password = md5("matkhau1"), .macaddress = AESHelper.GetAllMacAddresses()})
        Assert.Equal("401", answer.data)
    End Sub

    <Fact>
    Sub ChangePasswordChecksItsFieldsAndKeepsTheNewSignIn()
        Register()
        Dim f As New Doi_Mat_Khau
        f.Show()
        Assert.Equal(_email, f.tbUser.Text)
        f.txtpassold.Text = "matkhau1"
        f.txtpassnew.Text = "moi1"
        f.txtpassrenew.Text = "moi2"
        Drive(Sub() Press(f.btn_cap_nhat), Reply(DialogResult.OK))
        Assert.EndsWith("Hai mật khẩu mới không giống nhau", Shown.Single())
        f.txtpassold.Text = "sai"
        f.txtpassrenew.Text = "moi1"
        Drive(Sub() Press(f.btn_cap_nhat), Reply(DialogResult.OK))
        Assert.Contains("Mật khẩu cũ không đúng", Shown.Single())
        f.txtpassold.Text = "matkhau1"
        Drive(Sub() Press(f.btn_cap_nhat), Reply(DialogResult.OK))
        Assert.Equal(_email & "|" & md5("moi1"), File.ReadAllText(Path_File_Store))
    End Sub

    <Fact>
    Sub LicenceWindowShowsTheAccountUnlicensedAndSignsOut()
        Register()
        Dim f As New frm_Ban_Quyen
        f.Show()
        Assert.Contains("- Tên tài khoản: " & _email, f.txt_thong_tin_ban_quyen.Text)
        Assert.Contains("Tình trạng: Đã hết hạn sử dụng", f.txt_thong_tin_ban_quyen.Text)
        ' A signed-in account is not a licence: the licence checks stay closed.
        Assert.False(f.Kiem_Tra_Ban_Quyen99())
        Drive(Sub() Press(f.tsb_DangXuat), Reply(DialogResult.Yes))
        Assert.False(File.Exists(Path_File_Store))
        Assert.True(f.IsDisposed)
    End Sub

    <Fact>
    Sub FeedbackReachesTheMailServer()
        Dim before = MailTo("feedback@vendor.example").Length
        Dim f As New GopY
        f.Show()
        f.txtName.Text = "Khách"
        f.txtEmailGui.Text = _email
        f.txtNoiDung.Text = "Góp ý"
        Drive(Sub() Press(f.btn_dang_ky), Reply(DialogResult.OK))
        Assert.Equal(1, MailTo("feedback@vendor.example").Length - before)
    End Sub

    <Fact>
    Sub EmailFormatAndConnectionChecks()
        Assert.True(IsValidEmailFormat("a.b@c.vn"))
        Assert.False(IsValidEmailFormat("a@b"))
        Assert.False(IsValidEmailFormat("a b@c.vn"))
        ' The wininet.dll stand-in answers from this machine's interfaces.
        Assert.Equal(NetworkInterface.GetAllNetworkInterfaces().Any(Function(n) n.OperationalStatus = OperationalStatus.Up AndAlso n.NetworkInterfaceType <> NetworkInterfaceType.Loopback),
                     IsConnectedToInternet())
    End Sub
End Class
