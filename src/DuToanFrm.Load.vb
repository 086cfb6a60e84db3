' Sets up the estimate form: configures its grids, restores header text and percentage fields from
' saved settings, loads the price, norm and quantity lists into bound grids, and writes the
' settings back on close. Load configures the grids and the background worker, then calls
' ResetData. ResetData loads the monthly prices, then the norms, then the quantities, and only
' then runs TinhDonGia. Selecting a norm row fills the three detail grids from that norm's
' components.
Imports Estimate.DuToan

Partial Public Class DuToanFrm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Paints only column header cells; the top-left corner has ColumnIndex -1 and keeps default
    ''' painting. The fill covers the whole cell bounds, including the border, so border and caption
    ''' are painted again on top to stay visible. Setting Handled stops the grid's default painting
    ''' from covering the green.
    ''' </summary>
    Private Sub dgvDonGia_CellPainting(sender As Object, e As System.Windows.Forms.DataGridViewCellPaintingEventArgs) Handles dgvDonGia.CellPainting
        If e.RowIndex = -1 AndAlso e.ColumnIndex > -1 Then
            Dim sagColor As Color = Color.Green
            Using brsh As SolidBrush = New SolidBrush(sagColor)
                e.Paint(e.CellBounds, DataGridViewPaintParts.Background Or DataGridViewPaintParts.Border Or DataGridViewPaintParts.ContentBackground)

                e.Graphics.FillRectangle(brsh, e.CellBounds)
                e.Paint(e.CellBounds, DataGridViewPaintParts.Border Or DataGridViewPaintParts.ContentForeground)

            End Using
            e.Handled = True
        End If
    End Sub
    Private Sub DuToanFrm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        dgvDonGia.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        dgvDonGia.ReadOnly = True
        dgvDonGia.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
        dgvVatLieu.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        dgvVatLieu.ReadOnly = True
        dgvVatLieu.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
        ' AutoGenerateColumns is off so only the designer columns appear once ResetData assigns
        ' data sources. It must be set before that binding happens.
        dgvDMS.AutoGenerateColumns = False
        dgvDMS.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
        dgvDMVL.AutoGenerateColumns = False
        dgvDMNC.AutoGenerateColumns = False
        dgvDMM.AutoGenerateColumns = False
        dgvDMM.ForeColor = Color.Black
        dgvDMNC.ForeColor = Color.Black
        dgvDMVL.ForeColor = Color.Black
        dgvDMS.ForeColor = Color.Black
        dgvGiaThang.ForeColor = Color.Black
        dgvDonGia.ForeColor = Color.Black
        dgvVatLieu.ForeColor = Color.Black
        dgvNhanCong.ForeColor = Color.Black
        dgvMay.ForeColor = Color.Black
        dgvCPK.ForeColor = Color.Black
        dgvKhoiLuong.AutoGenerateColumns = False
        dgvGiaThang.AutoGenerateColumns = False
        dgvDonGia.AutoGenerateColumns = False
        dgvVatLieu.AutoGenerateColumns = False
        dgvNhanCong.AutoGenerateColumns = False
        dgvMay.AutoGenerateColumns = False
        dgvCPK.AutoGenerateColumns = False
        ' The setting key is each control's Name, so renaming a control drops its stored value.
        ' The first run falls back to 10.0, 12.0 and 10.0, and text boxes fall back to their
        ' designer text.
        cpGT.Text = GetSetting(GetType(DinhMuc).GetType().Namespace, "Setting", cpGT.Name, "10.0")
        cpLN.Text = GetSetting(GetType(DinhMuc).GetType().Namespace, "Setting", cpLN.Name, "12.0")
        cpVAT.Text = GetSetting(GetType(DinhMuc).GetType().Namespace, "Setting", cpVAT.Name, "10.0")
        txt_ten_cong_trinh.Text = GetSetting(GetType(DinhMuc).GetType().Namespace, "Setting", txt_ten_cong_trinh.Name, txt_ten_cong_trinh.Text)
        txt_ten_hang_muc.Text = GetSetting(GetType(DinhMuc).GetType().Namespace, "Setting", txt_ten_hang_muc.Name, txt_ten_hang_muc.Text)
        txt_ten_dia_diem.Text = GetSetting(GetType(DinhMuc).GetType().Namespace, "Setting", txt_ten_dia_diem.Name, txt_ten_dia_diem.Text)
        txt_ten_cdt.Text = GetSetting(GetType(DinhMuc).GetType().Namespace, "Setting", txt_ten_cdt.Name, txt_ten_cdt.Text)
        txt_don_vi_thi_cong.Text = GetSetting(GetType(DinhMuc).GetType().Namespace, "Setting", txt_don_vi_thi_cong.Name, txt_don_vi_thi_cong.Text)
        txt_ngay_bg.Text = GetSetting(GetType(DinhMuc).GetType().Namespace, "Setting", txt_ngay_bg.Name, txt_ngay_bg.Text)

        ' Handlers are attached and progress reporting is enabled here, before any work can start
        ' on the worker.
        AddHandler bgWorker.DoWork, AddressOf BackgroundWorker_DoWork
        AddHandler bgWorker.ProgressChanged, AddressOf BackgroundWorker_ProgressChanged
        AddHandler bgWorker.RunWorkerCompleted, AddressOf BackgroundWorker_RunWorkerCompleted
        bgWorker.WorkerReportsProgress = True

        ' Runs last so every grid is configured before it is bound.
        ResetData()
    End Sub
    ''' <summary>
    ''' Writes back the same application, section and Name keys that Load reads, so both sides must
    ''' stay in step.
    ''' </summary>
    Private Sub DuToanFrm_FormClosed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) Handles Me.Closed
        SaveSetting(GetType(DinhMuc).GetType().Namespace, "Setting", cpGT.Name, cpGT.Text)
        SaveSetting(GetType(DinhMuc).GetType().Namespace, "Setting", cpLN.Name, cpLN.Text)
        SaveSetting(GetType(DinhMuc).GetType().Namespace, "Setting", cpVAT.Name, cpVAT.Text)
        SaveSetting(GetType(DinhMuc).GetType().Namespace, "Setting", txt_ten_cong_trinh.Name, txt_ten_cong_trinh.Text)
        SaveSetting(GetType(DinhMuc).GetType().Namespace, "Setting", txt_ten_hang_muc.Name, txt_ten_hang_muc.Text)
        SaveSetting(GetType(DinhMuc).GetType().Namespace, "Setting", txt_ten_dia_diem.Name, txt_ten_dia_diem.Text)
        SaveSetting(GetType(DinhMuc).GetType().Namespace, "Setting", txt_ten_cdt.Name, txt_ten_cdt.Text)
        SaveSetting(GetType(DinhMuc).GetType().Namespace, "Setting", txt_don_vi_thi_cong.Name, txt_don_vi_thi_cong.Text)
        SaveSetting(GetType(DinhMuc).GetType().Namespace, "Setting", txt_ngay_bg.Name, txt_ngay_bg.Text)
    End Sub
    Public Sub ResetData(Optional _DienGiai As List(Of DinhMuc) = Nothing)
        'Dien Giai
        If (DienGiai Is Nothing OrElse DienGiai.Count = 0) AndAlso _DienGiai IsNot Nothing Then
            DienGiai = _DienGiai
        End If
        DGT = TaiFileDinhMuc.TaiFileGiaThang()
        dgvGiaThang.DataSource = DGT
        ' The code drop-downs of the three detail grids offer only codes of the matching kind
        ' found in the monthly price list.
        cl_DM_VL_MH.DataSource = DGT.Where(Function(x) x.LoaiDinhMuc = LoaiDinhMuc.VL).Select(Function(x) x.MaHieu).ToList
        cl_DM_NC_MH.DataSource = DGT.Where(Function(x) x.LoaiDinhMuc = LoaiDinhMuc.NC).Select(Function(x) x.MaHieu).ToList
        cl_DM_M_MH.DataSource = DGT.Where(Function(x) x.LoaiDinhMuc = LoaiDinhMuc.M).Select(Function(x) x.MaHieu).ToList
        DMS = TaiFileDinhMuc.TaiFile(Nothing)
        dgvDMS.DataSource = DMS

        ' An external quantity list wins. Otherwise a non-empty KLS is matched against DMS, else
        ' demo quantities are built. Both paths need DMS, so it is loaded first.
        If ExternalDKL IsNot Nothing AndAlso ExternalDKL.Count > 0 Then
            DKL = ExternalDKL
        Else
            DKL = If(KLS IsNot Nothing AndAlso KLS.Count <> 0, TaiFileDinhMuc.TaiFileKhoiLuong(DMS, KLS), TaiFileDinhMuc.TaiFileKhoiLuongDemo(DMS))
        End If
        dgvKhoiLuong.DataSource = DKL

        ' Prices are computed only after all three sources are bound.
        TinhDonGia()
    End Sub
    Private Sub dgvDMS_SelectionChanged(sender As Object, e As EventArgs) Handles dgvDMS.SelectionChanged
        ' CurrentRow can be Nothing, and then dm is Nothing. The IndexOf check also makes sure the
        ' row belongs to the current DMS list.
        Dim dm As DinhMuc = TryCast(dgvDMS.CurrentRow?.DataBoundItem, DinhMuc)
        Dim index As Integer = DMS.IndexOf(dm)
        If dm IsNot Nothing AndAlso index > -1 Then
            ' The caption shows code, name, price with digit grouping and unit, e.g. a price of
            ' 1234567 shows as 1,234,567 under comma grouping.
            gbThong_tin_MH.Text = dm.MaHieu & " - " & dm.TenCongViec & ": " & dm.DonGia.ToString("#,000#") & " vnđ / " & dm.DonVi
            ' When a norm has no components, the detail grids keep the previous row's data.
            If dm.VLNCM IsNot Nothing Then
                ' Materials and machines are sorted by the code minus its first character, passed
                ' through TaiFileDinhMuc.CDouble with 0 as second argument. Numeric order puts a
                ' code ending in 12 after one ending in 9. Labour keeps source order.
                dgvDMVL.DataSource = dm.VLNCM.Where(Function(x) x.LoaiDinhMuc = LoaiDinhMuc.VL).OrderBy(Function(x) TaiFileDinhMuc.CDouble(x.MaHieu.Substring(1, x.MaHieu.Length - 1), 0)).ToList
                dgvDMNC.DataSource = dm.VLNCM.Where(Function(x) x.LoaiDinhMuc = LoaiDinhMuc.NC).ToList
                dgvDMM.DataSource = dm.VLNCM.Where(Function(x) x.LoaiDinhMuc = LoaiDinhMuc.M).OrderBy(Function(x) TaiFileDinhMuc.CDouble(x.MaHieu.Substring(1, x.MaHieu.Length - 1), 0)).ToList
            End If
        End If
    End Sub
    ''' <summary>
    ''' Closing raises Closed, so the settings are saved on this path as well.
    ''' </summary>
    Private Sub bExit_Click(sender As Object, e As EventArgs) Handles bExit.Click

        Me.Close()

    End Sub
End Class
