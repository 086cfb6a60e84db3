<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Export_NC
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
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Export_NC))
        Me.txt_tong_vl_cong_trinh = New System.Windows.Forms.TextBox()
        Me.btn_close = New System.Windows.Forms.Button()
        Me.Btn_Xuat_excel = New System.Windows.Forms.Button()
        Me.EX_DataVL = New System.Windows.Forms.DataGridView()
        Me.STT = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.NoiDung = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DonVi = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dongia = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.KhoiLuong = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ThanhTien = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.btnCopy = New System.Windows.Forms.Button()
        CType(Me.EX_DataVL, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txt_tong_vl_cong_trinh
        '
        Me.txt_tong_vl_cong_trinh.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_tong_vl_cong_trinh.ForeColor = System.Drawing.Color.Tomato
        Me.txt_tong_vl_cong_trinh.Location = New System.Drawing.Point(20, 900)
        Me.txt_tong_vl_cong_trinh.Name = "txt_tong_vl_cong_trinh"
        Me.txt_tong_vl_cong_trinh.Size = New System.Drawing.Size(880, 21)
        Me.txt_tong_vl_cong_trinh.TabIndex = 240
        Me.txt_tong_vl_cong_trinh.Text = "Tổng chi phí vật liệu cho công trình là: "
        Me.txt_tong_vl_cong_trinh.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'btn_close
        '
        Me.btn_close.BackColor = System.Drawing.SystemColors.Control
        Me.btn_close.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn_close.ForeColor = System.Drawing.Color.Black
        Me.btn_close.Image = My.Resources.Resources.close
        Me.btn_close.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_close.Location = New System.Drawing.Point(923, 139)
        Me.btn_close.Name = "btn_close"
        Me.btn_close.Size = New System.Drawing.Size(113, 48)
        Me.btn_close.TabIndex = 239
        Me.btn_close.Text = "Đóng"
        Me.btn_close.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btn_close.UseVisualStyleBackColor = False
        '
        'Btn_Xuat_excel
        '
        Me.Btn_Xuat_excel.BackColor = System.Drawing.SystemColors.Control
        Me.Btn_Xuat_excel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Btn_Xuat_excel.ForeColor = System.Drawing.Color.Black
        Me.Btn_Xuat_excel.Image = My.Resources.Resources.excel
        Me.Btn_Xuat_excel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Btn_Xuat_excel.Location = New System.Drawing.Point(923, 75)
        Me.Btn_Xuat_excel.Name = "Btn_Xuat_excel"
        Me.Btn_Xuat_excel.Size = New System.Drawing.Size(113, 48)
        Me.Btn_Xuat_excel.TabIndex = 238
        Me.Btn_Xuat_excel.Text = "Xuất Excel"
        Me.Btn_Xuat_excel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Btn_Xuat_excel.UseVisualStyleBackColor = False
        '
        'EX_DataVL
        '
        Me.EX_DataVL.AllowUserToAddRows = False
        Me.EX_DataVL.AllowUserToOrderColumns = True
        Me.EX_DataVL.AllowUserToResizeRows = False
        Me.EX_DataVL.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.EX_DataVL.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.EX_DataVL.ColumnHeadersVisible = False
        Me.EX_DataVL.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.STT, Me.NoiDung, Me.DonVi, Me.dongia, Me.KhoiLuong, Me.ThanhTien})
        Me.EX_DataVL.Location = New System.Drawing.Point(19, 11)
        Me.EX_DataVL.Margin = New System.Windows.Forms.Padding(2)
        Me.EX_DataVL.Name = "EX_DataVL"
        Me.EX_DataVL.RowHeadersVisible = False
        Me.EX_DataVL.RowHeadersWidth = 62
        Me.EX_DataVL.RowTemplate.Height = 28
        Me.EX_DataVL.Size = New System.Drawing.Size(881, 875)
        Me.EX_DataVL.TabIndex = 236
        '
        'STT
        '
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle2.ForeColor = System.Drawing.Color.Black
        Me.STT.DefaultCellStyle = DataGridViewCellStyle2
        Me.STT.HeaderText = "STT"
        Me.STT.MinimumWidth = 8
        Me.STT.Name = "STT"
        Me.STT.ReadOnly = True
        Me.STT.Width = 50
        '
        'NoiDung
        '
        Me.NoiDung.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle3.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle3.ForeColor = System.Drawing.Color.Black
        Me.NoiDung.DefaultCellStyle = DataGridViewCellStyle3
        Me.NoiDung.HeaderText = "Loại vật liệu, công việc"
        Me.NoiDung.MinimumWidth = 8
        Me.NoiDung.Name = "NoiDung"
        Me.NoiDung.ReadOnly = True
        '
        'DonVi
        '
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle4.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle4.ForeColor = System.Drawing.Color.Black
        Me.DonVi.DefaultCellStyle = DataGridViewCellStyle4
        Me.DonVi.HeaderText = "Đơn vị"
        Me.DonVi.MinimumWidth = 8
        Me.DonVi.Name = "DonVi"
        Me.DonVi.ReadOnly = True
        Me.DonVi.Width = 80
        '
        'dongia
        '
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle5.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle5.ForeColor = System.Drawing.Color.Black
        Me.dongia.DefaultCellStyle = DataGridViewCellStyle5
        Me.dongia.HeaderText = "Đơn giá"
        Me.dongia.Name = "dongia"
        '
        'KhoiLuong
        '
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle6.ForeColor = System.Drawing.Color.Black
        Me.KhoiLuong.DefaultCellStyle = DataGridViewCellStyle6
        Me.KhoiLuong.HeaderText = "Khối lượng"
        Me.KhoiLuong.Name = "KhoiLuong"
        '
        'ThanhTien
        '
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle7.ForeColor = System.Drawing.Color.Black
        Me.ThanhTien.DefaultCellStyle = DataGridViewCellStyle7
        Me.ThanhTien.HeaderText = "Thành tiền"
        Me.ThanhTien.Name = "ThanhTien"
        '
        'btnCopy
        '
        Me.btnCopy.BackColor = System.Drawing.SystemColors.Control
        Me.btnCopy.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCopy.ForeColor = System.Drawing.Color.Black
        Me.btnCopy.Image = My.Resources.Resources.copy1
        Me.btnCopy.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnCopy.Location = New System.Drawing.Point(923, 11)
        Me.btnCopy.Name = "btnCopy"
        Me.btnCopy.Size = New System.Drawing.Size(113, 48)
        Me.btnCopy.TabIndex = 237
        Me.btnCopy.Text = "Copy Excel"
        Me.btnCopy.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnCopy.UseVisualStyleBackColor = False
        '
        'Export_NC
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(59, Byte), Integer), CType(CType(68, Byte), Integer), CType(CType(83, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1054, 932)
        Me.Controls.Add(Me.txt_tong_vl_cong_trinh)
        Me.Controls.Add(Me.btn_close)
        Me.Controls.Add(Me.Btn_Xuat_excel)
        Me.Controls.Add(Me.EX_DataVL)
        Me.Controls.Add(Me.btnCopy)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Export_NC"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "ESPro - Tổng chi phí Nhân công công trình | altarix.com"
        CType(Me.EX_DataVL, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txt_tong_vl_cong_trinh As System.Windows.Forms.TextBox
    Friend WithEvents btn_close As System.Windows.Forms.Button
    Friend WithEvents Btn_Xuat_excel As System.Windows.Forms.Button
    Friend WithEvents EX_DataVL As System.Windows.Forms.DataGridView
    Friend WithEvents STT As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents NoiDung As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DonVi As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dongia As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents KhoiLuong As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ThanhTien As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents btnCopy As System.Windows.Forms.Button
End Class
