<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Import_thongtincongtrinh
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
        Me.btnSave = New System.Windows.Forms.Button()
        Me.Label95 = New System.Windows.Forms.Label()
        Me.txt_ten_cong_trinh = New System.Windows.Forms.TextBox()
        Me.txt_ten_hang_muc = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txt_ten_dia_diem = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txt_ngay_bg = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txt_dia_diem_thi_cong = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txt_ten_cdt = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'btnSave
        '
        Me.btnSave.BackColor = System.Drawing.SystemColors.Control
        Me.btnSave.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSave.ForeColor = System.Drawing.Color.Black
        Me.btnSave.Image = My.Resources.Resources.checked
        Me.btnSave.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnSave.Location = New System.Drawing.Point(695, 292)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(113, 48)
        Me.btnSave.TabIndex = 225
        Me.btnSave.Text = "Lưu và đóng"
        Me.btnSave.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnSave.UseVisualStyleBackColor = False
        '
        'Label95
        '
        Me.Label95.AutoSize = True
        Me.Label95.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label95.ForeColor = System.Drawing.Color.White
        Me.Label95.Location = New System.Drawing.Point(44, 42)
        Me.Label95.Name = "Label95"
        Me.Label95.Size = New System.Drawing.Size(115, 18)
        Me.Label95.TabIndex = 182
        Me.Label95.Text = "- Tên công trình:"
        '
        'txt_ten_cong_trinh
        '
        Me.txt_ten_cong_trinh.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txt_ten_cong_trinh.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_ten_cong_trinh.Location = New System.Drawing.Point(218, 36)
        Me.txt_ten_cong_trinh.Name = "txt_ten_cong_trinh"
        Me.txt_ten_cong_trinh.Size = New System.Drawing.Size(590, 24)
        Me.txt_ten_cong_trinh.TabIndex = 226
        Me.txt_ten_cong_trinh.Text = "XÂY DỰNG NHÀ PHỐ 5 TẦNG"
        '
        'txt_ten_hang_muc
        '
        Me.txt_ten_hang_muc.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txt_ten_hang_muc.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_ten_hang_muc.Location = New System.Drawing.Point(218, 78)
        Me.txt_ten_hang_muc.Name = "txt_ten_hang_muc"
        Me.txt_ten_hang_muc.Size = New System.Drawing.Size(590, 24)
        Me.txt_ten_hang_muc.TabIndex = 228
        Me.txt_ten_hang_muc.Text = "PHẦN KẾT CẤU, KIẾN TRÚC, NỘI THẤT"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(44, 84)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(115, 18)
        Me.Label1.TabIndex = 227
        Me.Label1.Text = "- Tên hạng mục:"
        '
        'txt_ten_dia_diem
        '
        Me.txt_ten_dia_diem.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txt_ten_dia_diem.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_ten_dia_diem.Location = New System.Drawing.Point(218, 120)
        Me.txt_ten_dia_diem.Name = "txt_ten_dia_diem"
        Me.txt_ten_dia_diem.Size = New System.Drawing.Size(590, 24)
        Me.txt_ten_dia_diem.TabIndex = 230
        Me.txt_ten_dia_diem.Text = "ĐỐNG ĐA, HÀ NỘI"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.White
        Me.Label2.Location = New System.Drawing.Point(44, 126)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(141, 18)
        Me.Label2.TabIndex = 229
        Me.Label2.Text = "- Địa điểm xây dựng:"
        '
        'txt_ngay_bg
        '
        Me.txt_ngay_bg.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_ngay_bg.Location = New System.Drawing.Point(218, 246)
        Me.txt_ngay_bg.Name = "txt_ngay_bg"
        Me.txt_ngay_bg.Size = New System.Drawing.Size(590, 24)
        Me.txt_ngay_bg.TabIndex = 236
        Me.txt_ngay_bg.Text = "Hà Nội, ngày 25 tháng 11 năm 2023"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.White
        Me.Label3.Location = New System.Drawing.Point(44, 252)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(107, 18)
        Me.Label3.TabIndex = 235
        Me.Label3.Text = "- Ngày báo giá:"
        '
        'txt_dia_diem_thi_cong
        '
        Me.txt_dia_diem_thi_cong.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txt_dia_diem_thi_cong.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_dia_diem_thi_cong.Location = New System.Drawing.Point(218, 204)
        Me.txt_dia_diem_thi_cong.Name = "txt_dia_diem_thi_cong"
        Me.txt_dia_diem_thi_cong.Size = New System.Drawing.Size(590, 24)
        Me.txt_dia_diem_thi_cong.TabIndex = 234
        Me.txt_dia_diem_thi_cong.Text = "PHẦN MỀM LẬP DỰ TOÁN BÁO GIÁ NHANH 5 PHÚT ESPRO"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.White
        Me.Label4.Location = New System.Drawing.Point(44, 210)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(119, 18)
        Me.Label4.TabIndex = 233
        Me.Label4.Text = "- Đơn vị thi công:"
        '
        'txt_ten_cdt
        '
        Me.txt_ten_cdt.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txt_ten_cdt.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_ten_cdt.Location = New System.Drawing.Point(218, 162)
        Me.txt_ten_cdt.Name = "txt_ten_cdt"
        Me.txt_ten_cdt.Size = New System.Drawing.Size(590, 24)
        Me.txt_ten_cdt.TabIndex = 232
        Me.txt_ten_cdt.Text = "CÔNG TY ABC"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.White
        Me.Label5.Location = New System.Drawing.Point(44, 168)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(92, 18)
        Me.Label5.TabIndex = 231
        Me.Label5.Text = "- Chủ đầu tư:"
        '
        'Import_thongtincongtrinh
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(59, Byte), Integer), CType(CType(68, Byte), Integer), CType(CType(83, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(840, 372)
        Me.Controls.Add(Me.txt_ngay_bg)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txt_dia_diem_thi_cong)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txt_ten_cdt)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.txt_ten_dia_diem)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txt_ten_hang_muc)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txt_ten_cong_trinh)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.Label95)
        Me.Name = "Import_thongtincongtrinh"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "ESPro - Thông tin công trình | software-vendor.example"
        Me.ResumeLayout(False)
        Me.PerformLayout

End Sub
    Friend WithEvents btnSave As Button
    Friend WithEvents Label95 As Label
    Friend WithEvents txt_ten_cong_trinh As TextBox
    Friend WithEvents txt_ten_hang_muc As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents txt_ten_dia_diem As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents txt_ngay_bg As TextBox
    Friend WithEvents Label3 As Label
    Friend WithEvents txt_dia_diem_thi_cong As TextBox
    Friend WithEvents Label4 As Label
    Friend WithEvents txt_ten_cdt As TextBox
    Friend WithEvents Label5 As Label
End Class
