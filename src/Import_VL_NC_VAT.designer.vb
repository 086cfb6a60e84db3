<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Import_VL_NC_VAT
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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Import_VL_NC_VAT))
        Me.Label88 = New System.Windows.Forms.Label()
        Me.Label95 = New System.Windows.Forms.Label()
        Me.DataVL = New System.Windows.Forms.DataGridView()
        Me.STT = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.NoiDung = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DonVi = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dongia = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.ud_cp_dan_tiep = New System.Windows.Forms.DomainUpDown()
        Me.ud_vat = New System.Windows.Forms.DomainUpDown()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.ud_loi_nhuan = New System.Windows.Forms.DomainUpDown()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        CType(Me.DataVL, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label88
        '
        Me.Label88.AutoSize = True
        Me.Label88.ForeColor = System.Drawing.Color.White
        Me.Label88.Location = New System.Drawing.Point(515, 42)
        Me.Label88.Name = "Label88"
        Me.Label88.Size = New System.Drawing.Size(21, 13)
        Me.Label88.TabIndex = 179
        Me.Label88.Text = "(%)"
        '
        'Label95
        '
        Me.Label95.AutoSize = True
        Me.Label95.ForeColor = System.Drawing.Color.White
        Me.Label95.Location = New System.Drawing.Point(14, 45)
        Me.Label95.Name = "Label95"
        Me.Label95.Size = New System.Drawing.Size(402, 13)
        Me.Label95.TabIndex = 182
        Me.Label95.Text = "- Chi phí gián tiếp (quản lý, điều hành thi công, lán trại, bảo hiểm, giấy tờ, thủ " & _
    "tục... )"
        '
        'DataVL
        '
        Me.DataVL.AllowUserToAddRows = False
        Me.DataVL.AllowUserToOrderColumns = True
        Me.DataVL.AllowUserToResizeRows = False
        Me.DataVL.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.DataVL.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataVL.ColumnHeadersVisible = False
        Me.DataVL.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.STT, Me.NoiDung, Me.DonVi, Me.dongia})
        Me.DataVL.Location = New System.Drawing.Point(15, 54)
        Me.DataVL.Margin = New System.Windows.Forms.Padding(2)
        Me.DataVL.Name = "DataVL"
        Me.DataVL.RowHeadersVisible = False
        Me.DataVL.RowHeadersWidth = 62
        Me.DataVL.RowTemplate.Height = 28
        Me.DataVL.Size = New System.Drawing.Size(508, 758)
        Me.DataVL.TabIndex = 218
        '
        'STT
        '
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle1.ForeColor = System.Drawing.Color.Black
        Me.STT.DefaultCellStyle = DataGridViewCellStyle1
        Me.STT.HeaderText = "STT"
        Me.STT.MinimumWidth = 8
        Me.STT.Name = "STT"
        Me.STT.ReadOnly = True
        Me.STT.Width = 50
        '
        'NoiDung
        '
        Me.NoiDung.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle2.ForeColor = System.Drawing.Color.Black
        Me.NoiDung.DefaultCellStyle = DataGridViewCellStyle2
        Me.NoiDung.HeaderText = "Loại vật liệu, công việc"
        Me.NoiDung.MinimumWidth = 8
        Me.NoiDung.Name = "NoiDung"
        Me.NoiDung.ReadOnly = True
        '
        'DonVi
        '
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle3.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle3.ForeColor = System.Drawing.Color.Black
        Me.DonVi.DefaultCellStyle = DataGridViewCellStyle3
        Me.DonVi.HeaderText = "Đơn vị"
        Me.DonVi.MinimumWidth = 8
        Me.DonVi.Name = "DonVi"
        Me.DonVi.ReadOnly = True
        Me.DonVi.Width = 80
        '
        'dongia
        '
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle4.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle4.ForeColor = System.Drawing.Color.Black
        Me.dongia.DefaultCellStyle = DataGridViewCellStyle4
        Me.dongia.HeaderText = "Đơn giá"
        Me.dongia.Name = "dongia"
        '
        'btnSave
        '
        Me.btnSave.BackColor = System.Drawing.SystemColors.Control
        Me.btnSave.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSave.ForeColor = System.Drawing.Color.Black
        Me.btnSave.Image = My.Resources.Resources.checked
        Me.btnSave.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnSave.Location = New System.Drawing.Point(988, 226)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(113, 48)
        Me.btnSave.TabIndex = 223
        Me.btnSave.Text = "Lưu và đóng"
        Me.btnSave.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnSave.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(12, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(207, 13)
        Me.Label1.TabIndex = 224
        Me.Label1.Text = "1. NHẬP GIÁ VẬT LIỆU, NHÂN CÔNG, ..."
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.ud_cp_dan_tiep)
        Me.GroupBox2.Controls.Add(Me.ud_vat)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.ud_loi_nhuan)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.Label95)
        Me.GroupBox2.Controls.Add(Me.Label88)
        Me.GroupBox2.ForeColor = System.Drawing.Color.White
        Me.GroupBox2.Location = New System.Drawing.Point(539, 54)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(563, 144)
        Me.GroupBox2.TabIndex = 222
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "CHI PHÍ, LỢI NHUẬN, THUẾ..."
        '
        'ud_cp_dan_tiep
        '
        Me.ud_cp_dan_tiep.Items.Add("50")
        Me.ud_cp_dan_tiep.Items.Add("49")
        Me.ud_cp_dan_tiep.Items.Add("48")
        Me.ud_cp_dan_tiep.Items.Add("47")
        Me.ud_cp_dan_tiep.Items.Add("46")
        Me.ud_cp_dan_tiep.Items.Add("45")
        Me.ud_cp_dan_tiep.Items.Add("44")
        Me.ud_cp_dan_tiep.Items.Add("43")
        Me.ud_cp_dan_tiep.Items.Add("42")
        Me.ud_cp_dan_tiep.Items.Add("41")
        Me.ud_cp_dan_tiep.Items.Add("40")
        Me.ud_cp_dan_tiep.Items.Add("39")
        Me.ud_cp_dan_tiep.Items.Add("38")
        Me.ud_cp_dan_tiep.Items.Add("37")
        Me.ud_cp_dan_tiep.Items.Add("36")
        Me.ud_cp_dan_tiep.Items.Add("35")
        Me.ud_cp_dan_tiep.Items.Add("34")
        Me.ud_cp_dan_tiep.Items.Add("33")
        Me.ud_cp_dan_tiep.Items.Add("32")
        Me.ud_cp_dan_tiep.Items.Add("31")
        Me.ud_cp_dan_tiep.Items.Add("30")
        Me.ud_cp_dan_tiep.Items.Add("29")
        Me.ud_cp_dan_tiep.Items.Add("28")
        Me.ud_cp_dan_tiep.Items.Add("27")
        Me.ud_cp_dan_tiep.Items.Add("26")
        Me.ud_cp_dan_tiep.Items.Add("25")
        Me.ud_cp_dan_tiep.Items.Add("24")
        Me.ud_cp_dan_tiep.Items.Add("23")
        Me.ud_cp_dan_tiep.Items.Add("22")
        Me.ud_cp_dan_tiep.Items.Add("21")
        Me.ud_cp_dan_tiep.Items.Add("20")
        Me.ud_cp_dan_tiep.Items.Add("19")
        Me.ud_cp_dan_tiep.Items.Add("18")
        Me.ud_cp_dan_tiep.Items.Add("17")
        Me.ud_cp_dan_tiep.Items.Add("16")
        Me.ud_cp_dan_tiep.Items.Add("15")
        Me.ud_cp_dan_tiep.Items.Add("14")
        Me.ud_cp_dan_tiep.Items.Add("13")
        Me.ud_cp_dan_tiep.Items.Add("12")
        Me.ud_cp_dan_tiep.Items.Add("11")
        Me.ud_cp_dan_tiep.Items.Add("10")
        Me.ud_cp_dan_tiep.Items.Add("9")
        Me.ud_cp_dan_tiep.Items.Add("8")
        Me.ud_cp_dan_tiep.Items.Add("7")
        Me.ud_cp_dan_tiep.Items.Add("6")
        Me.ud_cp_dan_tiep.Items.Add("5")
        Me.ud_cp_dan_tiep.Items.Add("4")
        Me.ud_cp_dan_tiep.Items.Add("3")
        Me.ud_cp_dan_tiep.Items.Add("2")
        Me.ud_cp_dan_tiep.Items.Add("1")
        Me.ud_cp_dan_tiep.Items.Add("0")
        Me.ud_cp_dan_tiep.Location = New System.Drawing.Point(444, 39)
        Me.ud_cp_dan_tiep.Name = "ud_cp_dan_tiep"
        Me.ud_cp_dan_tiep.Size = New System.Drawing.Size(61, 20)
        Me.ud_cp_dan_tiep.TabIndex = 190
        Me.ud_cp_dan_tiep.Text = "10.9"
        '
        'ud_vat
        '
        Me.ud_vat.Items.Add("50")
        Me.ud_vat.Items.Add("49")
        Me.ud_vat.Items.Add("48")
        Me.ud_vat.Items.Add("47")
        Me.ud_vat.Items.Add("46")
        Me.ud_vat.Items.Add("45")
        Me.ud_vat.Items.Add("44")
        Me.ud_vat.Items.Add("43")
        Me.ud_vat.Items.Add("42")
        Me.ud_vat.Items.Add("41")
        Me.ud_vat.Items.Add("40")
        Me.ud_vat.Items.Add("39")
        Me.ud_vat.Items.Add("38")
        Me.ud_vat.Items.Add("37")
        Me.ud_vat.Items.Add("36")
        Me.ud_vat.Items.Add("35")
        Me.ud_vat.Items.Add("34")
        Me.ud_vat.Items.Add("33")
        Me.ud_vat.Items.Add("32")
        Me.ud_vat.Items.Add("31")
        Me.ud_vat.Items.Add("30")
        Me.ud_vat.Items.Add("29")
        Me.ud_vat.Items.Add("28")
        Me.ud_vat.Items.Add("27")
        Me.ud_vat.Items.Add("26")
        Me.ud_vat.Items.Add("25")
        Me.ud_vat.Items.Add("24")
        Me.ud_vat.Items.Add("23")
        Me.ud_vat.Items.Add("22")
        Me.ud_vat.Items.Add("21")
        Me.ud_vat.Items.Add("20")
        Me.ud_vat.Items.Add("19")
        Me.ud_vat.Items.Add("18")
        Me.ud_vat.Items.Add("17")
        Me.ud_vat.Items.Add("16")
        Me.ud_vat.Items.Add("15")
        Me.ud_vat.Items.Add("14")
        Me.ud_vat.Items.Add("13")
        Me.ud_vat.Items.Add("12")
        Me.ud_vat.Items.Add("11")
        Me.ud_vat.Items.Add("10")
        Me.ud_vat.Items.Add("9")
        Me.ud_vat.Items.Add("8")
        Me.ud_vat.Items.Add("7")
        Me.ud_vat.Items.Add("6")
        Me.ud_vat.Items.Add("5")
        Me.ud_vat.Items.Add("4")
        Me.ud_vat.Items.Add("3")
        Me.ud_vat.Items.Add("2")
        Me.ud_vat.Items.Add("1")
        Me.ud_vat.Items.Add("0")
        Me.ud_vat.Location = New System.Drawing.Point(444, 101)
        Me.ud_vat.Name = "ud_vat"
        Me.ud_vat.Size = New System.Drawing.Size(61, 20)
        Me.ud_vat.TabIndex = 189
        Me.ud_vat.Text = "8"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.ForeColor = System.Drawing.Color.White
        Me.Label4.Location = New System.Drawing.Point(14, 106)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(110, 13)
        Me.Label4.TabIndex = 188
        Me.Label4.Text = "- Thuế giá trị gia tăng:"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.ForeColor = System.Drawing.Color.White
        Me.Label5.Location = New System.Drawing.Point(515, 103)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(21, 13)
        Me.Label5.TabIndex = 187
        Me.Label5.Text = "(%)"
        '
        'ud_loi_nhuan
        '
        Me.ud_loi_nhuan.Items.Add("50")
        Me.ud_loi_nhuan.Items.Add("49")
        Me.ud_loi_nhuan.Items.Add("48")
        Me.ud_loi_nhuan.Items.Add("47")
        Me.ud_loi_nhuan.Items.Add("46")
        Me.ud_loi_nhuan.Items.Add("45")
        Me.ud_loi_nhuan.Items.Add("44")
        Me.ud_loi_nhuan.Items.Add("43")
        Me.ud_loi_nhuan.Items.Add("42")
        Me.ud_loi_nhuan.Items.Add("41")
        Me.ud_loi_nhuan.Items.Add("40")
        Me.ud_loi_nhuan.Items.Add("39")
        Me.ud_loi_nhuan.Items.Add("38")
        Me.ud_loi_nhuan.Items.Add("37")
        Me.ud_loi_nhuan.Items.Add("36")
        Me.ud_loi_nhuan.Items.Add("35")
        Me.ud_loi_nhuan.Items.Add("34")
        Me.ud_loi_nhuan.Items.Add("33")
        Me.ud_loi_nhuan.Items.Add("32")
        Me.ud_loi_nhuan.Items.Add("31")
        Me.ud_loi_nhuan.Items.Add("30")
        Me.ud_loi_nhuan.Items.Add("29")
        Me.ud_loi_nhuan.Items.Add("28")
        Me.ud_loi_nhuan.Items.Add("27")
        Me.ud_loi_nhuan.Items.Add("26")
        Me.ud_loi_nhuan.Items.Add("25")
        Me.ud_loi_nhuan.Items.Add("24")
        Me.ud_loi_nhuan.Items.Add("23")
        Me.ud_loi_nhuan.Items.Add("22")
        Me.ud_loi_nhuan.Items.Add("21")
        Me.ud_loi_nhuan.Items.Add("20")
        Me.ud_loi_nhuan.Items.Add("19")
        Me.ud_loi_nhuan.Items.Add("18")
        Me.ud_loi_nhuan.Items.Add("17")
        Me.ud_loi_nhuan.Items.Add("16")
        Me.ud_loi_nhuan.Items.Add("15")
        Me.ud_loi_nhuan.Items.Add("14")
        Me.ud_loi_nhuan.Items.Add("13")
        Me.ud_loi_nhuan.Items.Add("12")
        Me.ud_loi_nhuan.Items.Add("11")
        Me.ud_loi_nhuan.Items.Add("10")
        Me.ud_loi_nhuan.Items.Add("9")
        Me.ud_loi_nhuan.Items.Add("8")
        Me.ud_loi_nhuan.Items.Add("7")
        Me.ud_loi_nhuan.Items.Add("6")
        Me.ud_loi_nhuan.Items.Add("5")
        Me.ud_loi_nhuan.Items.Add("4")
        Me.ud_loi_nhuan.Items.Add("3")
        Me.ud_loi_nhuan.Items.Add("2")
        Me.ud_loi_nhuan.Items.Add("1")
        Me.ud_loi_nhuan.Items.Add("0")
        Me.ud_loi_nhuan.Location = New System.Drawing.Point(444, 70)
        Me.ud_loi_nhuan.Name = "ud_loi_nhuan"
        Me.ud_loi_nhuan.Size = New System.Drawing.Size(61, 20)
        Me.ud_loi_nhuan.TabIndex = 186
        Me.ud_loi_nhuan.Text = "12"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.Color.White
        Me.Label2.Location = New System.Drawing.Point(14, 75)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(101, 13)
        Me.Label2.TabIndex = 185
        Me.Label2.Text = "- Lợi nhuận dự kiến:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.ForeColor = System.Drawing.Color.White
        Me.Label3.Location = New System.Drawing.Point(515, 72)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(21, 13)
        Me.Label3.TabIndex = 184
        Me.Label3.Text = "(%)"
        '
        'Import_VL_NC_VAT
        '
        Me.AllowDrop = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(59, Byte), Integer), CType(CType(68, Byte), Integer), CType(CType(83, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1113, 823)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.DataVL)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.GroupBox2)
        Me.ForeColor = System.Drawing.Color.White
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Import_VL_NC_VAT"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "ESPro - Nhập thông tin đầu vào | estimator.example"
        CType(Me.DataVL, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label88 As System.Windows.Forms.Label
    Friend WithEvents Label95 As System.Windows.Forms.Label
    Friend WithEvents DataVL As System.Windows.Forms.DataGridView
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents STT As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents NoiDung As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DonVi As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dongia As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ud_vat As System.Windows.Forms.DomainUpDown
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents ud_loi_nhuan As System.Windows.Forms.DomainUpDown
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ud_cp_dan_tiep As System.Windows.Forms.DomainUpDown
End Class
