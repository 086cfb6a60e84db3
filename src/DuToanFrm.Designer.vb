Partial Class DuToanFrm
    Inherits System.Windows.Forms.Form

    Private WithEvents bRemoveM As Button
    Private WithEvents bAddM As Button
    Private WithEvents bRemoveVL As Button
    Private WithEvents dgvDMM As DataGridView
    Private WithEvents dgvDonGia As DataGridView
    Private WithEvents tPDongia As TabPage
    Private WithEvents tPDinhMuc As TabPage
    Private WithEvents bSaveDM As Button
    Private WithEvents label10 As Label
    Private WithEvents label11 As Label
    Private WithEvents label12 As Label
    Private WithEvents bResetDM As Button
    Private WithEvents cpVAT As TextBox
    Private WithEvents label9 As Label
    Private WithEvents cpLN As TextBox
    Private WithEvents label8 As Label
    Private WithEvents cpGT As TextBox
    Private WithEvents label7 As Label
    Private WithEvents gbThong_tin_MH As GroupBox
    Private WithEvents bAddVL As Button
    Private WithEvents dgvDMNC As DataGridView
    Private WithEvents dgvDMVL As DataGridView
    Private WithEvents tPGiaThang As TabPage
    Private WithEvents bSaveGT As Button
    Private WithEvents bRemoveGT As Button
    Private WithEvents bAddGT As Button
    Private WithEvents dgvGiaThang As DataGridView
    Private WithEvents dgvKhoiLuong As DataGridView
    Private WithEvents bResetGT As Button
    Private WithEvents tPVatLieu As TabPage
    Private WithEvents dgvVatLieu As DataGridView
    Private WithEvents tPNhanCong As TabPage
    Private WithEvents dgvNhanCong As DataGridView
    Private WithEvents tPMay As TabPage
    Private WithEvents dgvMay As DataGridView
    Private WithEvents bExit As Button
    Private WithEvents bExport As Button
    Private WithEvents bImport As Button
    Friend WithEvents TabPage1 As TabPage
    Friend WithEvents txt_ngay_bg As TextBox
    Friend WithEvents Label14 As Label
    Friend WithEvents txt_don_vi_thi_cong As TextBox
    Friend WithEvents Label15 As Label
    Friend WithEvents txt_ten_cdt As TextBox
    Friend WithEvents Label16 As Label
    Friend WithEvents txt_ten_dia_diem As TextBox
    Friend WithEvents Label17 As Label
    Friend WithEvents txt_ten_hang_muc As TextBox
    Friend WithEvents Label18 As Label
    Friend WithEvents txt_ten_cong_trinh As TextBox
    Friend WithEvents Label95 As Label
    Public WithEvents tbMain As TabControl
    Public WithEvents bExportSheet As Button
    Private WithEvents lbTongDonGia As Label
    Private WithEvents Label21 As Label
    Private WithEvents Label22 As Label
    Friend WithEvents dataGridViewTextBoxColumn1 As DataGridViewTextBoxColumn
    Friend WithEvents dataGridViewTextBoxColumn5 As DataGridViewTextBoxColumn
    Friend WithEvents dataGridViewTextBoxColumn9 As DataGridViewTextBoxColumn
    Friend WithEvents dataGridViewTextBoxColumn13 As DataGridViewTextBoxColumn
    Friend WithEvents clKhoiLuong As DataGridViewTextBoxColumn
    Private WithEvents lbTongVatLieu As Label
    Private WithEvents Label23 As Label
    Private WithEvents Label24 As Label
    Private WithEvents lbTongCaMay As Label
    Private WithEvents Label25 As Label
    Private WithEvents Label26 As Label
    Private WithEvents lbTongNhanCong As Label
    Private WithEvents Label27 As Label

    Friend WithEvents bAddDM As Button
    Friend WithEvents bRemoveDM As Button

    'The plainest layout: each tab holds its grid under a row of buttons, with its total below.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.SuspendLayout()
        Me.tbMain = New TabControl With {.Dock = DockStyle.Fill}
        Me.TabPage1 = New TabPage("Thông tin công trình")
        Me.tPDinhMuc = New TabPage("Định mức")
        Me.tPGiaThang = New TabPage("Giá tháng")
        Me.tPDongia = New TabPage("Đơn giá chi tiết")
        Me.tPVatLieu = New TabPage("Vật liệu")
        Me.tPNhanCong = New TabPage("Nhân công")
        Me.tPMay = New TabPage("Máy thi công")
        Me.TabPage2 = New TabPage("Chi phí khác")
        Me.tbMain.TabPages.AddRange({Me.TabPage1, Me.tPDinhMuc, Me.tPGiaThang, Me.tPDongia, Me.tPVatLieu, Me.tPNhanCong, Me.tPMay, Me.TabPage2})
        'The pages get the size the layout below is drawn for before their controls are anchored.
        For Each p As TabPage In Me.tbMain.TabPages
            p.Size = New Size(1185, 640)
        Next
        Me.Progress = New ToolStripProgressBar With {.Visible = False}
        Me.Status = New ToolStripStatusLabel With {.Visible = False}
        Me.StatusStrip1 = New StatusStrip()
        Me.StatusStrip1.Items.AddRange({Me.Progress, Me.Status})

        'Project details and the quantities
        Me.Label18 = NewLabel(Me.TabPage1, "Tên công trình", 10, 20)
        Me.Label17 = NewLabel(Me.TabPage1, "Hạng mục", 10, 50)
        Me.Label16 = NewLabel(Me.TabPage1, "Địa điểm", 10, 80)
        Me.Label15 = NewLabel(Me.TabPage1, "Chủ đầu tư", 10, 110)
        Me.Label14 = NewLabel(Me.TabPage1, "Đơn vị thi công", 10, 140)
        Me.Label95 = NewLabel(Me.TabPage1, "Ngày báo giá", 10, 170)
        Me.txt_ten_cong_trinh = NewTextBox(Me.TabPage1, "txt_ten_cong_trinh", 130, 17, 600)
        Me.txt_ten_hang_muc = NewTextBox(Me.TabPage1, "txt_ten_hang_muc", 130, 47, 600)
        Me.txt_ten_dia_diem = NewTextBox(Me.TabPage1, "txt_ten_dia_diem", 130, 77, 600)
        Me.txt_ten_cdt = NewTextBox(Me.TabPage1, "txt_ten_cdt", 130, 107, 600)
        Me.txt_don_vi_thi_cong = NewTextBox(Me.TabPage1, "txt_don_vi_thi_cong", 130, 137, 600)
        Me.txt_ngay_bg = NewTextBox(Me.TabPage1, "txt_ngay_bg", 130, 167, 200)
        Me.dataGridViewTextBoxColumn1 = NewColumn("STT", "STT", 50)
        Me.dataGridViewTextBoxColumn5 = NewColumn("Mã hiệu", "MaHieu", 100)
        Me.dataGridViewTextBoxColumn9 = NewColumn("Tên công việc", "TenCongViec", 500)
        Me.dataGridViewTextBoxColumn13 = NewColumn("Đơn vị", "DonVi", 70)
        Me.clKhoiLuong = NewColumn("Khối lượng", "KhoiLuong", 100)
        Me.dgvKhoiLuong = NewGrid(Me.TabPage1, 200, Me.dataGridViewTextBoxColumn1, Me.dataGridViewTextBoxColumn5, Me.dataGridViewTextBoxColumn9, Me.dataGridViewTextBoxColumn13, Me.clKhoiLuong)

        'Norms: the list on the left, the selected norm's materials, labour and machines on the right
        Me.GroupBox2 = New GroupBox With {.Text = "Danh mục định mức", .Location = New Point(5, 40), .Size = New Size(560, 560), .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left}
        Me.gbThong_tin_MH = New GroupBox With {.Text = "Thông tin mã hiệu", .Location = New Point(570, 40), .Size = New Size(610, 560), .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right}
        Me.tPDinhMuc.Controls.AddRange({Me.GroupBox2, Me.gbThong_tin_MH})
        Me.bAddDM = NewButton(Me.tPDinhMuc, "Thêm ĐM", 5)
        Me.bRemoveDM = NewButton(Me.tPDinhMuc, "Xóa ĐM", 110)
        Me.bSaveDM = NewButton(Me.tPDinhMuc, "Lưu ĐM", 215)
        Me.bResetDM = NewButton(Me.tPDinhMuc, "ĐM gốc", 320)
        Me.bExport = NewButton(Me.tPDinhMuc, "Xuất Excel", 425)
        Me.bImport = NewButton(Me.tPDinhMuc, "Nhập Excel", 530)
        Me.clSTT = NewColumn("STT", "STT", 40)
        Me.clMaDM = NewColumn("Mã hiệu", "MaHieu", 90)
        Me.clTenCongViec = NewColumn("Tên công việc", "TenCongViec", 300)
        Me.clDonVi = NewColumn("Đơn vị", "DonVi", 60)
        Me.dgvDMS = NewGrid(Me.GroupBox2, 20, Me.clSTT, Me.clMaDM, Me.clTenCongViec, Me.clDonVi)
        Me.dgvDMS.Dock = DockStyle.Fill
        Me.label10 = NewLabel(Me.gbThong_tin_MH, "Vật liệu", 10, 20)
        Me.bAddVL = NewButton(Me.gbThong_tin_MH, "Thêm VL", 300, 15)
        Me.bRemoveVL = NewButton(Me.gbThong_tin_MH, "Xóa VL", 405, 15)
        Me.dataGridViewTextBoxColumn2 = NewColumn("STT", "STT", 40)
        Me.cl_DM_VL_MH = NewComboColumn("cl_DM_VL_MH")
        Me.dataGridViewTextBoxColumn3 = NewColumn("Tên vật liệu", "TenCongViec", 200)
        Me.dataGridViewTextBoxColumn4 = NewColumn("Đơn vị", "DonVi", 60)
        Me.clHaoPhi = NewColumn("Hao phí", "DM", 70)
        Me.clHeSo = NewColumn("Hệ số", "HeSo", 60)
        Me.dgvDMVL = NewGrid(Me.gbThong_tin_MH, 45, Me.dataGridViewTextBoxColumn2, Me.cl_DM_VL_MH, Me.dataGridViewTextBoxColumn3, Me.dataGridViewTextBoxColumn4, Me.clHaoPhi, Me.clHeSo)
        Me.label11 = NewLabel(Me.gbThong_tin_MH, "Nhân công", 10, 215)
        Me.dataGridViewTextBoxColumn6 = NewColumn("STT", "STT", 40)
        Me.cl_DM_NC_MH = NewComboColumn("cl_DM_NC_MH")
        Me.dataGridViewTextBoxColumn7 = NewColumn("Tên nhân công", "TenCongViec", 200)
        Me.dataGridViewTextBoxColumn8 = NewColumn("Đơn vị", "DonVi", 60)
        Me.dataGridViewTextBoxColumn10 = NewColumn("Hao phí", "DM", 70)
        Me.dataGridViewTextBoxColumn11 = NewColumn("Hệ số", "HeSo", 60)
        Me.dgvDMNC = NewGrid(Me.gbThong_tin_MH, 235, Me.dataGridViewTextBoxColumn6, Me.cl_DM_NC_MH, Me.dataGridViewTextBoxColumn7, Me.dataGridViewTextBoxColumn8, Me.dataGridViewTextBoxColumn10, Me.dataGridViewTextBoxColumn11)
        Me.label12 = NewLabel(Me.gbThong_tin_MH, "Máy thi công", 10, 385)
        Me.bAddM = NewButton(Me.gbThong_tin_MH, "Thêm máy", 300, 380)
        Me.bRemoveM = NewButton(Me.gbThong_tin_MH, "Xóa máy", 405, 380)
        Me.dataGridViewTextBoxColumn12 = NewColumn("STT", "STT", 40)
        Me.cl_DM_M_MH = NewComboColumn("cl_DM_M_MH")
        Me.dataGridViewTextBoxColumn18 = NewColumn("Tên máy", "TenCongViec", 200)
        Me.dataGridViewTextBoxColumn19 = NewColumn("Đơn vị", "DonVi", 60)
        Me.dataGridViewTextBoxColumn20 = NewColumn("Hao phí", "DM", 70)
        Me.dataGridViewTextBoxColumn21 = NewColumn("Hệ số", "HeSo", 60)
        Me.dgvDMM = NewGrid(Me.gbThong_tin_MH, 410, Me.dataGridViewTextBoxColumn12, Me.cl_DM_M_MH, Me.dataGridViewTextBoxColumn18, Me.dataGridViewTextBoxColumn19, Me.dataGridViewTextBoxColumn20, Me.dataGridViewTextBoxColumn21)
        For Each g In {Me.dgvDMVL, Me.dgvDMNC, Me.dgvDMM}
            g.Size = New Size(595, 140)
            g.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        Next

        'Monthly prices
        Me.bAddGT = NewButton(Me.tPGiaThang, "Thêm", 5)
        Me.bRemoveGT = NewButton(Me.tPGiaThang, "Xóa", 110)
        Me.bSaveGT = NewButton(Me.tPGiaThang, "Lưu giá", 215)
        Me.bResetGT = NewButton(Me.tPGiaThang, "Giá gốc", 320)
        Me.bExportGT = NewButton(Me.tPGiaThang, "Xuất Excel", 425)
        Me.bImportGT = NewButton(Me.tPGiaThang, "Nhập Excel", 530)
        Me.btn_copy_excel_gia_thang = NewButton(Me.tPGiaThang, "Copy", 635)
        Me.dataGridViewTextBoxColumn14 = NewColumn("STT", "STT", 50)
        Me.dataGridViewTextBoxColumn15 = NewColumn("Mã hiệu", "MaHieu", 100)
        Me.dataGridViewTextBoxColumn16 = NewColumn("Tên vật liệu, nhân công, máy", "TenCongViec", 500)
        Me.dataGridViewTextBoxColumn17 = NewColumn("Đơn vị", "DonVi", 70)
        Me.clGiaThang = NewColumn("Giá tháng", "GiaThang", 120, Defs.MoneyNumberFormat)
        Me.dgvGiaThang = NewGrid(Me.tPGiaThang, 40, Me.dataGridViewTextBoxColumn14, Me.dataGridViewTextBoxColumn15, Me.dataGridViewTextBoxColumn16, Me.dataGridViewTextBoxColumn17, Me.clGiaThang)

        'Unit prices, with the overhead rates
        Me.GroupBox3 = New GroupBox With {.Text = "Chi phí khác (%)", .Location = New Point(5, 0), .Size = New Size(760, 42)}
        Me.tPDongia.Controls.Add(Me.GroupBox3)
        Me.label7 = NewLabel(Me.GroupBox3, "Chi phí chung", 10, 17)
        Me.cpGT = NewTextBox(Me.GroupBox3, "cpGT", 110, 14, 60)
        Me.label8 = NewLabel(Me.GroupBox3, "Thu nhập chịu thuế tính trước", 190, 17)
        Me.cpLN = NewTextBox(Me.GroupBox3, "cpLN", 400, 14, 60)
        Me.label9 = NewLabel(Me.GroupBox3, "Thuế VAT", 480, 17)
        Me.cpVAT = NewTextBox(Me.GroupBox3, "cpVAT", 560, 14, 60)
        Me.bExportSheet = NewButton(Me.tPDongia, "Xuất dự toán", 775, 8)
        Me.btn_copy_excel_thkinhphi = NewButton(Me.tPDongia, "Copy", 880, 8)
        Me.bExit = NewButton(Me.tPDongia, "Thoát", 985, 8)
        Me.dataGridViewTextBoxColumn22 = NewColumn("STT", "STT", 40)
        Me.dataGridViewTextBoxColumn23 = NewColumn("Mã hiệu", "MaHieu", 90)
        Me.clVLNCM = NewColumn("Hạng mục", "HangMuc", 120)
        Me.dataGridViewTextBoxColumn24 = NewColumn("Tên công việc", "TenCongViec", 400)
        Me.dataGridViewTextBoxColumn25 = NewColumn("Đơn vị", "DonVi", 60)
        Me.dataGridViewTextBoxColumn26 = NewColumn("Khối lượng", "KhoiLuong", 90, Defs.KLNumberFormat)
        Me.clDGia = NewColumn("Đơn giá", "DonGia", 110, Defs.MoneyNumberFormat)
        Me.clThanhTien = NewColumn("Thành tiền", "ThanhTien", 120, Defs.MoneyNumberFormat)
        Me.dgvDonGia = NewGrid(Me.tPDongia, 45, Me.dataGridViewTextBoxColumn22, Me.dataGridViewTextBoxColumn23, Me.clVLNCM, Me.dataGridViewTextBoxColumn24, Me.dataGridViewTextBoxColumn25, Me.dataGridViewTextBoxColumn26, Me.clDGia, Me.clThanhTien)
        Me.Label21 = NewLabel(Me.tPDongia, "Tổng cộng:", 5, 612)
        Me.lbTongDonGia = NewLabel(Me.tPDongia, "0", 120, 612)
        Me.Label22 = NewLabel(Me.tPDongia, "đồng", 280, 612)

        'Materials, labour and machines totalled over the estimate
        Me.btn_copy_excel_vatlieu = NewButton(Me.tPVatLieu, "Copy", 5)
        Me.dgvVatLieu = NewGrid(Me.tPVatLieu, 40, ResourceColumns(Me.dataGridViewTextBoxColumn27, Me.dataGridViewTextBoxColumn28, Me.dataGridViewTextBoxColumn29, Me.dataGridViewTextBoxColumn30, Me.dataGridViewTextBoxColumn31, Me.dataGridViewTextBoxColumn32, Me.dataGridViewTextBoxColumn33, Me.dataGridViewTextBoxColumn34))
        Me.Label23 = NewLabel(Me.tPVatLieu, "Tổng vật liệu:", 5, 612)
        Me.lbTongVatLieu = NewLabel(Me.tPVatLieu, "0", 120, 612)
        Me.Label24 = NewLabel(Me.tPVatLieu, "đồng", 280, 612)
        Me.btn_copy_excel_nhancong = NewButton(Me.tPNhanCong, "Copy", 5)
        Me.dgvNhanCong = NewGrid(Me.tPNhanCong, 40, ResourceColumns(Me.dataGridViewTextBoxColumn35, Me.dataGridViewTextBoxColumn36, Me.dataGridViewTextBoxColumn37, Me.dataGridViewTextBoxColumn38, Me.dataGridViewTextBoxColumn39, Me.dataGridViewTextBoxColumn40, Me.dataGridViewTextBoxColumn41, Me.dataGridViewTextBoxColumn42))
        Me.Label27 = NewLabel(Me.tPNhanCong, "Tổng nhân công:", 5, 612)
        Me.lbTongNhanCong = NewLabel(Me.tPNhanCong, "0", 120, 612)
        Me.Label28 = NewLabel(Me.tPNhanCong, "đồng", 280, 612)
        Me.btn_copy_excel_may = NewButton(Me.tPMay, "Copy", 5)
        Me.dgvMay = NewGrid(Me.tPMay, 40, ResourceColumns(Me.dataGridViewTextBoxColumn43, Me.dataGridViewTextBoxColumn44, Me.dataGridViewTextBoxColumn45, Me.dataGridViewTextBoxColumn46, Me.dataGridViewTextBoxColumn47, Me.dataGridViewTextBoxColumn48, Me.dataGridViewTextBoxColumn49, Me.dataGridViewTextBoxColumn50))
        Me.Label25 = NewLabel(Me.tPMay, "Tổng máy:", 5, 612)
        Me.lbTongCaMay = NewLabel(Me.tPMay, "0", 120, 612)
        Me.Label26 = NewLabel(Me.tPMay, "đồng", 280, 612)

        'Other costs: the GT, LN and VAT rows
        Me.btn_copy_excel_cpk = NewButton(Me.TabPage2, "Copy", 5)
        Me.dgvCPK = NewGrid(Me.TabPage2, 40, ResourceColumns(Me.DataGridViewTextBoxColumn51, Me.DataGridViewTextBoxColumn52, Me.DataGridViewTextBoxColumn53, Me.DataGridViewTextBoxColumn54, Me.DataGridViewTextBoxColumn55, Me.DataGridViewTextBoxColumn56, Me.DataGridViewTextBoxColumn57, Me.DataGridViewTextBoxColumn58))
        Me.DataGridViewTextBoxColumn55.HeaderText = "Tỷ lệ (%)"
        Me.DataGridViewTextBoxColumn55.DataPropertyName = "DM"
        Me.Label29 = NewLabel(Me.TabPage2, "Tổng chi phí khác:", 5, 612)
        Me.lbTongCPK = NewLabel(Me.TabPage2, "0", 120, 612)
        Me.Label30 = NewLabel(Me.TabPage2, "đồng", 280, 612)

        Me.AutoScaleMode = AutoScaleMode.Font
        Me.ClientSize = New Size(1200, 700)
        Me.Controls.Add(Me.tbMain)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Name = "DuToanFrm"
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.Text = "Dự toán chi tiết"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Private Shared Function NewLabel(parent As Control, text As String, x As Integer, y As Integer) As Label
        Dim l As New Label With {.Text = text, .Location = New Point(x, y), .AutoSize = True}
        If y > 600 Then l.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left
        parent.Controls.Add(l)
        Return l
    End Function

    Private Shared Function NewTextBox(parent As Control, name As String, x As Integer, y As Integer, width As Integer) As TextBox
        Dim t As New TextBox With {.Name = name, .Location = New Point(x, y), .Width = width}
        parent.Controls.Add(t)
        Return t
    End Function

    Private Shared Function NewButton(parent As Control, text As String, x As Integer, Optional y As Integer = 8) As Button
        Dim b As New Button With {.Text = text, .Location = New Point(x, y), .Size = New Size(100, 26)}
        parent.Controls.Add(b)
        Return b
    End Function

    Private Shared Function NewColumn(header As String, dataPropertyName As String, width As Integer, Optional format As String = Nothing) As DataGridViewTextBoxColumn
        Dim c As New DataGridViewTextBoxColumn With {.HeaderText = header, .DataPropertyName = dataPropertyName, .Width = width}
        If format IsNot Nothing Then c.DefaultCellStyle.Format = format
        Return c
    End Function

    Private Shared Function NewComboColumn(name As String) As DataGridViewComboBoxColumn
        Return New DataGridViewComboBoxColumn With {.Name = name, .HeaderText = "Mã hiệu", .DataPropertyName = "MaHieu", .Width = 90}
    End Function

    'The columns of a resource total: number, code, name, unit, quantity, monthly price, unit price, amount.
    Private Shared Function ResourceColumns(ByRef stt As DataGridViewTextBoxColumn, ByRef maHieu As DataGridViewTextBoxColumn, ByRef ten As DataGridViewTextBoxColumn,
                                            ByRef donVi As DataGridViewTextBoxColumn, ByRef khoiLuong As DataGridViewTextBoxColumn, ByRef giaThang As DataGridViewTextBoxColumn,
                                            ByRef donGia As DataGridViewTextBoxColumn, ByRef thanhTien As DataGridViewTextBoxColumn) As DataGridViewColumn()
        stt = NewColumn("STT", "STT", 50)
        maHieu = NewColumn("Mã hiệu", "MaHieu", 100)
        ten = NewColumn("Tên", "TenCongViec", 400)
        donVi = NewColumn("Đơn vị", "DonVi", 70)
        khoiLuong = NewColumn("Khối lượng", "KhoiLuong", 100, Defs.KLNumberFormat)
        giaThang = NewColumn("Giá tháng", "GiaThang", 100, Defs.MoneyNumberFormat)
        donGia = NewColumn("Đơn giá", "DonGia", 100, Defs.MoneyNumberFormat)
        thanhTien = NewColumn("Thành tiền", "ThanhTien", 120, Defs.MoneyNumberFormat)
        Return {stt, maHieu, ten, donVi, khoiLuong, giaThang, donGia, thanhTien}
    End Function

    Private Shared Function NewGrid(parent As Control, y As Integer, ParamArray columns As DataGridViewColumn()) As DataGridView
        Dim g As New DataGridView With {.Location = New Point(5, y), .Size = New Size(1175, 600 - y),
            .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right}
        g.Columns.AddRange(columns)
        parent.Controls.Add(g)
        Return g
    End Function
End Class
