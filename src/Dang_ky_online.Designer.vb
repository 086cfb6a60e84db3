<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Dang_ky_online
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.rdoDungthu = New System.Windows.Forms.RadioButton()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtPhone = New System.Windows.Forms.TextBox()
        Me.txtPassword = New System.Windows.Forms.TextBox()
        Me.txtEmail = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtPassword2 = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtAddress = New System.Windows.Forms.TextBox()
        Me.txtName = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtDescription = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.rdoVinhVien = New System.Windows.Forms.RadioButton()
        Me.rdo12Thang = New System.Windows.Forms.RadioButton()
        Me.rdo6Thang = New System.Windows.Forms.RadioButton()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.tsb_DangNhap = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsb_DangXuat = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripLabel2 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsb_Doi_Mat_Khau = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripLabel3 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripLabel4 = New System.Windows.Forms.ToolStripLabel()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.btn_dang_ky = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'rdoDungthu
        '
        Me.rdoDungthu.AutoSize = True
        Me.rdoDungthu.Checked = True
        Me.rdoDungthu.ForeColor = System.Drawing.Color.White
        Me.rdoDungthu.Location = New System.Drawing.Point(18, 52)
        Me.rdoDungthu.Margin = New System.Windows.Forms.Padding(2)
        Me.rdoDungthu.Name = "rdoDungthu"
        Me.rdoDungthu.Size = New System.Drawing.Size(69, 17)
        Me.rdoDungthu.TabIndex = 109
        Me.rdoDungthu.TabStop = True
        Me.rdoDungthu.Text = "Dùng thử"
        Me.rdoDungthu.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Controls.Add(Me.txtPhone)
        Me.GroupBox1.Controls.Add(Me.txtPassword)
        Me.GroupBox1.Controls.Add(Me.txtEmail)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.txtPassword2)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.txtAddress)
        Me.GroupBox1.Controls.Add(Me.txtName)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.ForeColor = System.Drawing.Color.White
        Me.GroupBox1.Location = New System.Drawing.Point(14, 85)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.GroupBox1.Size = New System.Drawing.Size(443, 254)
        Me.GroupBox1.TabIndex = 110
        Me.GroupBox1.TabStop = False
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.Color.Yellow
        Me.Label9.Location = New System.Drawing.Point(5, -1)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(159, 13)
        Me.Label9.TabIndex = 118
        Me.Label9.Text = "Nhập thông tin để sử dụng"
        '
        'txtPhone
        '
        Me.txtPhone.Location = New System.Drawing.Point(143, 129)
        Me.txtPhone.Margin = New System.Windows.Forms.Padding(2)
        Me.txtPhone.Name = "txtPhone"
        Me.txtPhone.Size = New System.Drawing.Size(275, 20)
        Me.txtPhone.TabIndex = 3
        '
        'txtPassword
        '
        Me.txtPassword.Location = New System.Drawing.Point(143, 59)
        Me.txtPassword.Margin = New System.Windows.Forms.Padding(2)
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.Size = New System.Drawing.Size(275, 20)
        Me.txtPassword.TabIndex = 1
        Me.txtPassword.UseSystemPasswordChar = True
        '
        'txtEmail
        '
        Me.txtEmail.Location = New System.Drawing.Point(143, 26)
        Me.txtEmail.Margin = New System.Windows.Forms.Padding(2)
        Me.txtEmail.Name = "txtEmail"
        Me.txtEmail.Size = New System.Drawing.Size(275, 20)
        Me.txtEmail.TabIndex = 0
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(28, 133)
        Me.Label5.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(90, 13)
        Me.Label5.TabIndex = 5
        Me.Label5.Text = "Điện thoại / Zalo:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(63, 63)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(55, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Mật khẩu:"
        '
        'txtPassword2
        '
        Me.txtPassword2.Location = New System.Drawing.Point(143, 93)
        Me.txtPassword2.Margin = New System.Windows.Forms.Padding(2)
        Me.txtPassword2.Name = "txtPassword2"
        Me.txtPassword2.Size = New System.Drawing.Size(275, 20)
        Me.txtPassword2.TabIndex = 2
        Me.txtPassword2.UseSystemPasswordChar = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.ForeColor = System.Drawing.Color.White
        Me.Label3.Location = New System.Drawing.Point(22, 96)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(96, 13)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "Nhập lại mật khẩu:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(41, 30)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(77, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Email đăng ký:"
        '
        'txtAddress
        '
        Me.txtAddress.Location = New System.Drawing.Point(142, 195)
        Me.txtAddress.Margin = New System.Windows.Forms.Padding(2)
        Me.txtAddress.Name = "txtAddress"
        Me.txtAddress.Size = New System.Drawing.Size(274, 20)
        Me.txtAddress.TabIndex = 5
        '
        'txtName
        '
        Me.txtName.Location = New System.Drawing.Point(142, 162)
        Me.txtName.Margin = New System.Windows.Forms.Padding(2)
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(275, 20)
        Me.txtName.TabIndex = 4
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.ForeColor = System.Drawing.Color.White
        Me.Label4.Location = New System.Drawing.Point(61, 166)
        Me.Label4.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(57, 13)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "Họ và tên:"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.ForeColor = System.Drawing.Color.White
        Me.Label6.Location = New System.Drawing.Point(75, 199)
        Me.Label6.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(43, 13)
        Me.Label6.TabIndex = 6
        Me.Label6.Text = "Địa chỉ:"
        '
        'txtDescription
        '
        Me.txtDescription.Location = New System.Drawing.Point(713, 229)
        Me.txtDescription.Margin = New System.Windows.Forms.Padding(2)
        Me.txtDescription.Multiline = True
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.Size = New System.Drawing.Size(304, 45)
        Me.txtDescription.TabIndex = 8
        Me.txtDescription.Text = "ESPro"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.ForeColor = System.Drawing.Color.White
        Me.Label8.Location = New System.Drawing.Point(631, 231)
        Me.Label8.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(47, 13)
        Me.Label8.TabIndex = 7
        Me.Label8.Text = "Ghi chú:"
        '
        'rdoVinhVien
        '
        Me.rdoVinhVien.AutoSize = True
        Me.rdoVinhVien.ForeColor = System.Drawing.Color.White
        Me.rdoVinhVien.Location = New System.Drawing.Point(372, 52)
        Me.rdoVinhVien.Margin = New System.Windows.Forms.Padding(2)
        Me.rdoVinhVien.Name = "rdoVinhVien"
        Me.rdoVinhVien.Size = New System.Drawing.Size(79, 17)
        Me.rdoVinhVien.TabIndex = 111
        Me.rdoVinhVien.Text = "Gói 10 năm"
        Me.rdoVinhVien.UseVisualStyleBackColor = True
        '
        'rdo12Thang
        '
        Me.rdo12Thang.AutoSize = True
        Me.rdo12Thang.ForeColor = System.Drawing.Color.White
        Me.rdo12Thang.Location = New System.Drawing.Point(224, 52)
        Me.rdo12Thang.Margin = New System.Windows.Forms.Padding(2)
        Me.rdo12Thang.Name = "rdo12Thang"
        Me.rdo12Thang.Size = New System.Drawing.Size(127, 17)
        Me.rdo12Thang.TabIndex = 112
        Me.rdo12Thang.Text = "Đăng ký gói 12 tháng"
        Me.rdo12Thang.UseVisualStyleBackColor = True
        '
        'rdo6Thang
        '
        Me.rdo6Thang.AutoSize = True
        Me.rdo6Thang.ForeColor = System.Drawing.Color.White
        Me.rdo6Thang.Location = New System.Drawing.Point(102, 52)
        Me.rdo6Thang.Margin = New System.Windows.Forms.Padding(2)
        Me.rdo6Thang.Name = "rdo6Thang"
        Me.rdo6Thang.Size = New System.Drawing.Size(104, 17)
        Me.rdo6Thang.TabIndex = 113
        Me.rdo6Thang.Text = "Đăng ký 6 tháng"
        Me.rdo6Thang.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.Yellow
        Me.Label7.Location = New System.Drawing.Point(62, 595)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(348, 13)
        Me.Label7.TabIndex = 115
        Me.Label7.Text = "Sau khi đăng ký vào nhóm Zalo để được kích hoạt sử dụng"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsb_DangNhap, Me.ToolStripLabel1, Me.ToolStripSeparator1, Me.tsb_DangXuat, Me.ToolStripLabel2, Me.ToolStripSeparator2, Me.tsb_Doi_Mat_Khau, Me.ToolStripLabel3, Me.ToolStripSeparator3, Me.ToolStripButton1, Me.ToolStripLabel4})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(475, 32)
        Me.ToolStrip1.TabIndex = 117
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'tsb_DangNhap
        '
        Me.tsb_DangNhap.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsb_DangNhap.Image = My.Resources.Resources.dang_nhap
        Me.tsb_DangNhap.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsb_DangNhap.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsb_DangNhap.Name = "tsb_DangNhap"
        Me.tsb_DangNhap.Size = New System.Drawing.Size(29, 29)
        Me.tsb_DangNhap.Text = "ToolStripButton1"
        Me.tsb_DangNhap.ToolTipText = "Đăng nhập"
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(65, 29)
        Me.ToolStripLabel1.Text = "Đăng nhập"
        Me.ToolStripLabel1.ToolTipText = "Đăng nhập"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 32)
        '
        'tsb_DangXuat
        '
        Me.tsb_DangXuat.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsb_DangXuat.Image = My.Resources.Resources.Dang_xuat
        Me.tsb_DangXuat.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsb_DangXuat.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsb_DangXuat.Name = "tsb_DangXuat"
        Me.tsb_DangXuat.Size = New System.Drawing.Size(29, 29)
        Me.tsb_DangXuat.Text = "ToolStripButton2"
        Me.tsb_DangXuat.ToolTipText = "Đăng xuất"
        '
        'ToolStripLabel2
        '
        Me.ToolStripLabel2.Name = "ToolStripLabel2"
        Me.ToolStripLabel2.Size = New System.Drawing.Size(61, 29)
        Me.ToolStripLabel2.Text = "Đăng xuất"
        Me.ToolStripLabel2.ToolTipText = "Đăng xuất"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 32)
        '
        'tsb_Doi_Mat_Khau
        '
        Me.tsb_Doi_Mat_Khau.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsb_Doi_Mat_Khau.Image = My.Resources.Resources.doi_mk
        Me.tsb_Doi_Mat_Khau.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsb_Doi_Mat_Khau.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsb_Doi_Mat_Khau.Name = "tsb_Doi_Mat_Khau"
        Me.tsb_Doi_Mat_Khau.Size = New System.Drawing.Size(29, 29)
        Me.tsb_Doi_Mat_Khau.Text = "ToolStripButton3"
        Me.tsb_Doi_Mat_Khau.ToolTipText = "Đổi mật khẩu"
        '
        'ToolStripLabel3
        '
        Me.ToolStripLabel3.Name = "ToolStripLabel3"
        Me.ToolStripLabel3.Size = New System.Drawing.Size(78, 29)
        Me.ToolStripLabel3.Text = "Đổi mật khẩu"
        Me.ToolStripLabel3.ToolTipText = "Đổi mật khẩu"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 32)
        '
        'ToolStripButton1
        '
        Me.ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton1.Image = My.Resources.Resources.dang_ky4
        Me.ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton1.Name = "ToolStripButton1"
        Me.ToolStripButton1.Size = New System.Drawing.Size(23, 29)
        Me.ToolStripButton1.Text = "ToolStripButton1"
        '
        'ToolStripLabel4
        '
        Me.ToolStripLabel4.Name = "ToolStripLabel4"
        Me.ToolStripLabel4.Size = New System.Drawing.Size(93, 29)
        Me.ToolStripLabel4.Text = "Lấy lại mật khẩu"
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = My.Resources.Resources.Zalo
        Me.PictureBox1.Location = New System.Drawing.Point(143, 422)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(168, 159)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox1.TabIndex = 116
        Me.PictureBox1.TabStop = False
        '
        'btn_dang_ky
        '
        Me.btn_dang_ky.BackColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(40, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btn_dang_ky.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn_dang_ky.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_dang_ky.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.btn_dang_ky.Image = My.Resources.Resources.dang_ky
        Me.btn_dang_ky.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_dang_ky.Location = New System.Drawing.Point(256, 354)
        Me.btn_dang_ky.Margin = New System.Windows.Forms.Padding(2)
        Me.btn_dang_ky.Name = "btn_dang_ky"
        Me.btn_dang_ky.Size = New System.Drawing.Size(201, 46)
        Me.btn_dang_ky.TabIndex = 0
        Me.btn_dang_ky.Text = "ĐĂNG KÝ mới"
        Me.btn_dang_ky.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btn_dang_ky.UseVisualStyleBackColor = False
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(40, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.Button1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Button1.Image = My.Resources.Resources.dang_nhap
        Me.Button1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button1.Location = New System.Drawing.Point(14, 354)
        Me.Button1.Margin = New System.Windows.Forms.Padding(2)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(201, 46)
        Me.Button1.TabIndex = 1
        Me.Button1.Text = "ĐĂNG NHẬP (đã có TK)"
        Me.Button1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button1.UseVisualStyleBackColor = False
        '
        'Dang_ky_online
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(59, Byte), Integer), CType(CType(68, Byte), Integer), CType(CType(83, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(475, 628)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.txtDescription)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.rdoDungthu)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btn_dang_ky)
        Me.Controls.Add(Me.rdoVinhVien)
        Me.Controls.Add(Me.rdo12Thang)
        Me.Controls.Add(Me.rdo6Thang)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "Dang_ky_online"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "ESPro - Đăng ký bản quyền phần mềm."
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents rdoDungthu As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents txtDescription As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtAddress As System.Windows.Forms.TextBox
    Friend WithEvents txtPhone As System.Windows.Forms.TextBox
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents txtPassword As System.Windows.Forms.TextBox
    Friend WithEvents txtPassword2 As System.Windows.Forms.TextBox
    Friend WithEvents txtEmail As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btn_dang_ky As System.Windows.Forms.Button
    Friend WithEvents rdoVinhVien As System.Windows.Forms.RadioButton
    Friend WithEvents rdo12Thang As System.Windows.Forms.RadioButton
    Friend WithEvents rdo6Thang As System.Windows.Forms.RadioButton
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tsb_DangNhap As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripLabel2 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tsb_DangXuat As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripLabel3 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tsb_Doi_Mat_Khau As System.Windows.Forms.ToolStripButton
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripLabel4 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
End Class
