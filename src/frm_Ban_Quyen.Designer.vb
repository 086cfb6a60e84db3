<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_Ban_Quyen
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
        Me.txt_thong_tin_ban_quyen = New System.Windows.Forms.TextBox()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.tsb_DangNhap = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripLabel2 = New System.Windows.Forms.ToolStripLabel()
        Me.tsb_DangXuat = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripLabel3 = New System.Windows.Forms.ToolStripLabel()
        Me.tsb_DoiMK = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripLabel4 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'txt_thong_tin_ban_quyen
        '
        Me.txt_thong_tin_ban_quyen.BackColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(40, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.txt_thong_tin_ban_quyen.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_thong_tin_ban_quyen.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.txt_thong_tin_ban_quyen.Location = New System.Drawing.Point(12, 43)
        Me.txt_thong_tin_ban_quyen.Margin = New System.Windows.Forms.Padding(2)
        Me.txt_thong_tin_ban_quyen.Multiline = True
        Me.txt_thong_tin_ban_quyen.Name = "txt_thong_tin_ban_quyen"
        Me.txt_thong_tin_ban_quyen.Size = New System.Drawing.Size(481, 202)
        Me.txt_thong_tin_ban_quyen.TabIndex = 109
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsb_DangNhap, Me.ToolStripLabel1, Me.ToolStripSeparator2, Me.tsb_DangXuat, Me.ToolStripLabel2, Me.ToolStripSeparator1, Me.tsb_DoiMK, Me.ToolStripLabel3, Me.ToolStripSeparator3, Me.ToolStripButton1, Me.ToolStripLabel4})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(505, 32)
        Me.ToolStrip1.TabIndex = 110
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(65, 29)
        Me.ToolStripLabel1.Text = "Đăng nhập"
        Me.ToolStripLabel1.ToolTipText = "Đăng nhập"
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
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 32)
        '
        'ToolStripLabel2
        '
        Me.ToolStripLabel2.Name = "ToolStripLabel2"
        Me.ToolStripLabel2.Size = New System.Drawing.Size(61, 29)
        Me.ToolStripLabel2.Text = "Đăng xuất"
        Me.ToolStripLabel2.ToolTipText = "Đăng xuất"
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
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 32)
        '
        'ToolStripLabel3
        '
        Me.ToolStripLabel3.Name = "ToolStripLabel3"
        Me.ToolStripLabel3.Size = New System.Drawing.Size(78, 29)
        Me.ToolStripLabel3.Text = "Đổi mật khẩu"
        '
        'tsb_DoiMK
        '
        Me.tsb_DoiMK.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsb_DoiMK.Image = My.Resources.Resources.doi_mk
        Me.tsb_DoiMK.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsb_DoiMK.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsb_DoiMK.Name = "tsb_DoiMK"
        Me.tsb_DoiMK.Size = New System.Drawing.Size(29, 29)
        Me.tsb_DoiMK.Text = "ToolStripButton3"
        Me.tsb_DoiMK.ToolTipText = "Đổi mật khẩu"
        '
        'ToolStripLabel4
        '
        Me.ToolStripLabel4.Name = "ToolStripLabel4"
        Me.ToolStripLabel4.Size = New System.Drawing.Size(93, 29)
        Me.ToolStripLabel4.Text = "Lấy lại mật khẩu"
        '
        'ToolStripButton1
        '
        Me.ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton1.Image = My.Resources.Resources.dang_ky3
        Me.ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton1.Name = "ToolStripButton1"
        Me.ToolStripButton1.Size = New System.Drawing.Size(23, 29)
        Me.ToolStripButton1.Text = "ToolStripButton1"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 32)
        '
        'frm_Ban_Quyen
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(59, Byte), Integer), CType(CType(68, Byte), Integer), CType(CType(83, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(505, 257)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.txt_thong_tin_ban_quyen)
        Me.MaximizeBox = False
        Me.Name = "frm_Ban_Quyen"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "ESPro - Thông tin bản quyền phần mềm."
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txt_thong_tin_ban_quyen As System.Windows.Forms.TextBox
    Friend WithEvents ToolStrip1 As ToolStrip
    Friend WithEvents ToolStripLabel1 As ToolStripLabel
    Friend WithEvents tsb_DangNhap As ToolStripButton
    Friend WithEvents ToolStripLabel2 As ToolStripLabel
    Friend WithEvents tsb_DangXuat As ToolStripButton
    Friend WithEvents ToolStripLabel3 As ToolStripLabel
    Friend WithEvents tsb_DoiMK As ToolStripButton
    Friend WithEvents ToolStripSeparator2 As ToolStripSeparator
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents ToolStripLabel4 As ToolStripLabel
    Friend WithEvents ToolStripButton1 As ToolStripButton
    Friend WithEvents ToolStripSeparator3 As ToolStripSeparator
End Class
