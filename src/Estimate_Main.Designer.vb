<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Estimate_Main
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

    'The inputs on tabs at the left, the take-off table filling the rest, its total below it.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.SuspendLayout()
        Me.MenuStrip1 = New MenuStrip With {.Name = "MenuStrip1", .Renderer = New DarkToolStripRenderer()}
        Me.mnuTep = NewMenu(Me.MenuStrip1.Items, "Tệp")
        Me.mnuMoi = NewMenu(Me.mnuTep.DropDownItems, "Mới")
        Me.mnuMo = NewMenu(Me.mnuTep.DropDownItems, "Mở...")
        Me.mnuLuu = NewMenu(Me.mnuTep.DropDownItems, "Lưu...")
        Me.mnuThoat = NewMenu(Me.mnuTep.DropDownItems, "Thoát")
        Me.mnuNhapLieu = NewMenu(Me.MenuStrip1.Items, "Nhập liệu")
        Me.mnuMongDon = NewMenu(Me.mnuNhapLieu.DropDownItems, "Móng đơn")
        Me.mnuThongTinCongTrinh = NewMenu(Me.mnuNhapLieu.DropDownItems, "Thông tin công trình")
        Me.mnuGiaVLNC = NewMenu(Me.mnuNhapLieu.DropDownItems, "Giá vật liệu, nhân công, VAT")
        Me.mnuGiaTongHop = NewMenu(Me.mnuNhapLieu.DropDownItems, "Đơn giá tổng hợp")
        Me.mnuKhoiLuong = NewMenu(Me.MenuStrip1.Items, "Khối lượng")
        Me.mnuTinhKhoiLuong = NewMenu(Me.mnuKhoiLuong.DropDownItems, "Tính khối lượng")
        Me.mnuDuToan = NewMenu(Me.mnuKhoiLuong.DropDownItems, "Dự toán chi tiết")
        Me.mnuTimMaHieu = NewMenu(Me.mnuKhoiLuong.DropDownItems, "Tìm mã hiệu định mức")
        Me.mnuMaHieuTuyChinh = NewMenu(Me.mnuKhoiLuong.DropDownItems, "Mã hiệu tùy chỉnh")
        Me.mnuXuat = NewMenu(Me.MenuStrip1.Items, "Xuất")
        Me.mnuExportVL = NewMenu(Me.mnuXuat.DropDownItems, "Vật liệu")
        Me.mnuExportNC = NewMenu(Me.mnuXuat.DropDownItems, "Nhân công")
        Me.mnuExportM = NewMenu(Me.mnuXuat.DropDownItems, "Máy thi công")
        Me.mnuExportKhac = NewMenu(Me.mnuXuat.DropDownItems, "Chi phí khác")
        Me.mnuXuatMau = NewMenu(Me.mnuXuat.DropDownItems, "Bảng khối lượng ra tệp mẫu...")
        Me.mnuXuatMauChen = NewMenu(Me.mnuXuat.DropDownItems, "Bảng khối lượng chèn vào tệp mẫu...")
        Me.mnuLuuVaoMau = NewMenu(Me.mnuXuat.DropDownItems, "Lưu bảng khối lượng vào tệp mẫu")
        Me.mnuXuatExcel = NewMenu(Me.mnuXuat.DropDownItems, "Bảng khối lượng ra Excel")
        Me.mnuXuatExcelFile = NewMenu(Me.mnuXuat.DropDownItems, "Bảng khối lượng ra tệp Excel...")
        Me.mnuNhapExcel = NewMenu(Me.mnuXuat.DropDownItems, "Nhập bảng khối lượng từ Excel...")
        Me.mnuXuatPdf = NewMenu(Me.mnuXuat.DropDownItems, "Xuất PDF...")
        Me.mnuCopy = NewMenu(Me.mnuXuat.DropDownItems, "Copy bảng khối lượng")
        Me.mnuTroGiup = NewMenu(Me.MenuStrip1.Items, "Trợ giúp")
        Me.mnuAI = NewMenu(Me.mnuTroGiup.DropDownItems, "Trợ lý AI")
        Me.mnuGopY = NewMenu(Me.mnuTroGiup.DropDownItems, "Góp ý")
        Me.mnuTacGia = NewMenu(Me.mnuTroGiup.DropDownItems, "Tác giả")
        Me.mnuBanQuyen = NewMenu(Me.mnuTroGiup.DropDownItems, "Bản quyền")
        Me.mnuDangNhap = NewMenu(Me.mnuTroGiup.DropDownItems, "Đăng nhập")
        Me.mnuDangKy = NewMenu(Me.mnuTroGiup.DropDownItems, "Đăng ký")
        Me.mnuWeb = NewMenu(Me.mnuTroGiup.DropDownItems, "Trang web")
        Me.mnuWeb.Tag = link_WB
        Me.mnuYoutube = NewMenu(Me.mnuTroGiup.DropDownItems, "Video hướng dẫn")
        Me.mnuYoutube.Tag = link_YTB
        Me.mnuFacebook = NewMenu(Me.mnuTroGiup.DropDownItems, "Nhóm Facebook")
        Me.mnuFacebook.Tag = link_FB
        Me.mnuZalo = NewMenu(Me.mnuTroGiup.DropDownItems, "Nhóm Zalo")
        Me.mnuZalo.Tag = link_ZL

        Me.tabInput = New TabControl With {.Name = "tabInput", .Dock = DockStyle.Left, .Width = 370}
        Me.tpCongTrinh = New TabPage("Công trình") With {.Name = "tpCongTrinh", .AutoScroll = True}
        Me.tpTruc = New TabPage("Trục, tầng") With {.Name = "tpTruc"}
        Me.tabInput.TabPages.AddRange({Me.tpCongTrinh, Me.tpTruc})

        'The building
        NewLabel(Me.tpCongTrinh, "Loại công trình", 8, 12)
        Me.cbo_loai_cong_trinh = NewCombo(Me.tpCongTrinh, "cbo_loai_cong_trinh", 150, 8, {"Nhà phố", "Biệt thự", "Chung cư", "Trường học", "Công cộng"})
        NewLabel(Me.tpCongTrinh, "Khu vực", 8, 40)
        Me.cbo_khu_vuc = NewCombo(Me.tpCongTrinh, "cbo_khu_vuc", 150, 36, {"Khu vực khác", "Hà Nội", "Đà Nẵng", "TP Hồ Chí Minh", "Miền Bắc", "Miền Trung", "Miền Nam"})
        NewLabel(Me.tpCongTrinh, "Loại đơn giá", 8, 68)
        Me.cbo_loai_don_gia = NewCombo(Me.tpCongTrinh, "cbo_loai_don_gia", 150, 64, {"Đơn giá tổng hợp", "Chỉ giá vật liệu", "Chỉ giá nhân công", "Chỉ giá máy", "Nhân công + Máy"})
        NewLabel(Me.tpCongTrinh, "Chiều dài theo X (mm)", 8, 96)
        Me.txt_dai_X = NewTextBox(Me.tpCongTrinh, "txt_dai_X", 150, 92, "10000")
        NewLabel(Me.tpCongTrinh, "Chiều dài theo Y (mm)", 8, 124)
        Me.txt_dai_Y = NewTextBox(Me.tpCongTrinh, "txt_dai_Y", 150, 120, "15000")
        NewLabel(Me.tpCongTrinh, "Số tầng", 8, 152)
        Me.txt_so_tang = NewTextBox(Me.tpCongTrinh, "txt_so_tang", 150, 148, "2")
        NewLabel(Me.tpCongTrinh, "Chiều dày sàn (mm)", 8, 180)
        Me.txt_day_san = NewTextBox(Me.tpCongTrinh, "txt_day_san", 150, 176, "100")
        Me.btn_tao_truc = NewButton(Me.tpCongTrinh, "Tạo trục và tầng", 150, 204, 180)

        'Steel: entered as bars, as a weight or as a ratio
        Me.grpThep = New GroupBox With {.Name = "grpThep", .Text = "Cốt thép", .Location = New Point(4, 236), .Size = New Size(350, 170)}
        Me.tpCongTrinh.Controls.Add(Me.grpThep)
        Me.rdo_nhap_thep = NewRadio(Me.grpThep, "rdo_nhap_thep", "Nhập thép", 8, 18, True)
        NewLabel(Me.grpThep, "Số thanh, Φ chính", 20, 44)
        Me.txt_so_thanh = NewTextBox(Me.grpThep, "txt_so_thanh", 150, 40, "4", 60)
        Me.txt_phi_chinh = NewTextBox(Me.grpThep, "txt_phi_chinh", 215, 40, "16", 60)
        NewLabel(Me.grpThep, "Φ đai, a đai (mm)", 20, 70)
        Me.txt_phi_dai = NewTextBox(Me.grpThep, "txt_phi_dai", 150, 66, "6", 60)
        Me.txt_a_dai = NewTextBox(Me.grpThep, "txt_a_dai", 215, 66, "200", 60)
        NewLabel(Me.grpThep, "Φ sàn, a sàn (mm)", 20, 96)
        Me.txt_phi_san = NewTextBox(Me.grpThep, "txt_phi_san", 150, 92, "8", 60)
        Me.txt_a_san = NewTextBox(Me.grpThep, "txt_a_san", 215, 92, "200", 60)
        Me.rdo_nhap_trong_luong = NewRadio(Me.grpThep, "rdo_nhap_trong_luong", "Nhập trọng lượng (kg)", 8, 118, False)
        Me.txt_trong_luong = NewTextBox(Me.grpThep, "txt_trong_luong", 215, 118, "0", 60)
        Me.rdo_nhap_ham_luong = NewRadio(Me.grpThep, "rdo_nhap_ham_luong", "Nhập hàm lượng (kg)", 8, 142, False)
        Me.txt_ham_luong = NewTextBox(Me.grpThep, "txt_ham_luong", 215, 142, "0", 60)

        'Steel structures: by section or by weight
        Me.grpKCT = New GroupBox With {.Name = "grpKCT", .Text = "Kết cấu thép", .Location = New Point(4, 410), .Size = New Size(350, 76)}
        Me.tpCongTrinh.Controls.Add(Me.grpKCT)
        Me.rdo_kct_kich_thuoc = NewRadio(Me.grpKCT, "rdo_kct_kich_thuoc", "Theo tiết diện", 8, 18, True)
        Me.cbo_tiet_dien_kct = NewCombo(Me.grpKCT, "cbo_tiet_dien_kct", 150, 16, {"Tổ hợp chữ H", "Tổ hợp chữ L", "Tổ hợp chữ T", "Tổ hợp chữ C/U", "Tổ hợp hộp", "Thép ống", "Thép tấm"})
        Me.rdo_kct_trong_luong = NewRadio(Me.grpKCT, "rdo_kct_trong_luong", "Theo trọng lượng", 8, 46, False)
        Me.btn_tinh = NewButton(Me.tpCongTrinh, "Tính khối lượng", 150, 494, 180)

        'Axes and storeys
        Me.Liv_X = NewListView(Me.tpTruc, "Liv_X", "Trục X", 4)
        Me.Liv_Y = NewListView(Me.tpTruc, "Liv_Y", "Trục Y", 164)
        Me.Liv_H = NewListView(Me.tpTruc, "Liv_H", "Tầng", 324)
        NewLabel(Me.tpTruc, "Khoảng cách, B, H (mm)", 4, 488)
        Me.txt_khoang_cach = NewTextBox(Me.tpTruc, "txt_khoang_cach", 150, 484, "3900", 60)
        Me.txt_B = NewTextBox(Me.tpTruc, "txt_B", 215, 484, "220", 60)
        Me.txt_H = NewTextBox(Me.tpTruc, "txt_H", 280, 484, "350", 60)
        Me.btn_them_truc_X = NewButton(Me.tpTruc, "Thêm trục X", 4, 512, 110)
        Me.btn_them_truc_Y = NewButton(Me.tpTruc, "Thêm trục Y", 118, 512, 110)
        Me.btn_them_tang = NewButton(Me.tpTruc, "Thêm tầng", 232, 512, 110)

        'The take-off table
        Me.Data123 = New DataGridView With {.Name = "Data123", .Dock = DockStyle.Fill, .RowHeadersVisible = False, .AllowUserToAddRows = False}
        For Each h In TaoTieuDeBangKhoiLuong()(0)
            Me.Data123.Columns.Add(New DataGridViewTextBoxColumn With {.HeaderText = h, .Name = h, .SortMode = DataGridViewColumnSortMode.NotSortable})
        Next
        Me.Data123.Columns(1).Width = 420
        Me.lbl_tong_cong = New Label With {.Name = "lbl_tong_cong", .Dock = DockStyle.Bottom, .Height = 28, .TextAlign = ContentAlignment.MiddleRight, .ForeColor = DarkTheme.TEXT_WHITE, .Font = New Font("Segoe UI", 10, FontStyle.Bold)}

        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = DarkTheme.BG_FORM
        Me.ClientSize = New System.Drawing.Size(1280, 720)
        Me.Controls.Add(Me.Data123)
        Me.Controls.Add(Me.lbl_tong_cong)
        Me.Controls.Add(Me.tabInput)
        Me.Controls.Add(Me.MenuStrip1)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "Estimate_Main"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Dự toán xây dựng"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Private Shared Function NewMenu(items As ToolStripItemCollection, text As String) As ToolStripMenuItem
        Dim m As New ToolStripMenuItem(text)
        items.Add(m)
        Return m
    End Function

    Private Shared Sub NewLabel(parent As Control, text As String, x As Integer, y As Integer)
        parent.Controls.Add(New Label With {.Text = text, .Location = New Point(x, y), .AutoSize = True})
    End Sub

    Private Shared Function NewTextBox(parent As Control, name As String, x As Integer, y As Integer, text As String, Optional width As Integer = 180) As TextBox
        Dim t As New TextBox With {.Name = name, .Location = New Point(x, y), .Width = width, .Text = text}
        parent.Controls.Add(t)
        Return t
    End Function

    Private Shared Function NewCombo(parent As Control, name As String, x As Integer, y As Integer, items As String()) As ComboBox
        Dim c As New ComboBox With {.Name = name, .Location = New Point(x, y), .Width = 180, .DropDownStyle = ComboBoxStyle.DropDownList}
        c.Items.AddRange(items)
        c.SelectedIndex = 0
        parent.Controls.Add(c)
        Return c
    End Function

    Private Shared Function NewRadio(parent As Control, name As String, text As String, x As Integer, y As Integer, checked As Boolean) As RadioButton
        Dim r As New RadioButton With {.Name = name, .Text = text, .Location = New Point(x, y), .AutoSize = True, .Checked = checked}
        parent.Controls.Add(r)
        Return r
    End Function

    Private Shared Function NewButton(parent As Control, text As String, x As Integer, y As Integer, width As Integer) As Button
        Dim b As New Button With {.Text = text, .Location = New Point(x, y), .Size = New Size(width, 26)}
        parent.Controls.Add(b)
        Return b
    End Function

    ''' <summary>An axis or storey list: label, spacing, running coordinate, B and H.</summary>
    Private Shared Function NewListView(parent As Control, name As String, title As String, y As Integer) As ListView
        Dim lv As New ListView With {.Name = name, .View = View.Details, .FullRowSelect = True, .GridLines = True, .Location = New Point(4, y), .Size = New Size(350, 155)}
        For Each h In {title, "Khoảng cách", "Tọa độ", "B", "H"}
            lv.Columns.Add(h, 66)
        Next
        parent.Controls.Add(lv)
        Return lv
    End Function

    Friend WithEvents MenuStrip1 As MenuStrip
    Friend WithEvents mnuTep, mnuMoi, mnuMo, mnuLuu, mnuThoat As ToolStripMenuItem
    Friend WithEvents mnuNhapLieu, mnuMongDon, mnuThongTinCongTrinh, mnuGiaVLNC, mnuGiaTongHop As ToolStripMenuItem
    Friend WithEvents mnuKhoiLuong, mnuTinhKhoiLuong, mnuDuToan, mnuTimMaHieu, mnuMaHieuTuyChinh As ToolStripMenuItem
    Friend WithEvents mnuXuat, mnuExportVL, mnuExportNC, mnuExportM, mnuExportKhac, mnuXuatMau, mnuXuatMauChen, mnuLuuVaoMau As ToolStripMenuItem
    Friend WithEvents mnuXuatExcel, mnuXuatExcelFile, mnuNhapExcel, mnuXuatPdf, mnuCopy As ToolStripMenuItem
    Friend WithEvents mnuTroGiup, mnuAI, mnuGopY, mnuTacGia, mnuBanQuyen, mnuDangNhap, mnuDangKy, mnuWeb, mnuYoutube, mnuFacebook, mnuZalo As ToolStripMenuItem
    Friend WithEvents tabInput As TabControl
    Friend WithEvents tpCongTrinh, tpTruc As TabPage
    Friend WithEvents cbo_loai_cong_trinh, cbo_khu_vuc, cbo_loai_don_gia, cbo_tiet_dien_kct As ComboBox
    Friend WithEvents txt_dai_X, txt_dai_Y, txt_so_tang, txt_day_san As TextBox
    Friend WithEvents txt_so_thanh, txt_phi_chinh, txt_phi_dai, txt_a_dai, txt_phi_san, txt_a_san, txt_trong_luong, txt_ham_luong As TextBox
    Friend WithEvents txt_khoang_cach, txt_B, txt_H As TextBox
    Friend WithEvents grpThep, grpKCT As GroupBox
    Friend WithEvents rdo_nhap_thep, rdo_nhap_trong_luong, rdo_nhap_ham_luong, rdo_kct_kich_thuoc, rdo_kct_trong_luong As RadioButton
    Friend WithEvents btn_tao_truc, btn_tinh, btn_them_truc_X, btn_them_truc_Y, btn_them_tang As Button
    Friend WithEvents Liv_X, Liv_Y, Liv_H As ListView
    Friend WithEvents Data123 As DataGridView
    Friend WithEvents lbl_tong_cong As Label
End Class
