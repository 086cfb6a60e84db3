' Handles the editing side of the estimate form: computing unit prices, exporting, and maintaining
' the DGT price list, the DMS norm list and the VL and M children of a selected norm. TinhDonGia
' runs DuToan.TinhDonGia.Calculate over the shared DKL, DMS and DGT lists with the three
' percentage boxes, then fills the result grids, totals and the three GTLNVAT surcharge lines.
' Export sets ExportType and DienGiai, then hands off to bgWorker, whose DoWork picks the exporter
' from ExportType. Each add or remove edits a list in place, unbinds its grid, renumbers STT from
' 1 and rebinds so the grid rebuilds its rows.
Imports System
Imports System.ComponentModel
Imports System.Web.Script.Serialization
Imports System.Windows.Forms
Imports Estimate.DuToan
Imports Estimate.DuToan.TaiFileDinhMuc
Imports Newtonsoft.Json
Imports Microsoft.Win32


Partial Public Class DuToanFrm
    Inherits System.Windows.Forms.Form

    Public Sub TinhDonGia()
        tbMain.SelectedTab = tPDongia
        DuToan.TinhDonGia.Calculate(DKL, DMS, DGT, CDouble(cpGT.Text, 0), CDouble(cpLN.Text, 0), CDouble(cpVAT.Text, 0))

        ' The 0.00001 threshold drops rows whose quantity is zero or only floating-point residue,
        ' here and in every grid and total below.
        dgvDonGia.DataSource = DKL.Where(Function(x) x.KhoiLuong > 0.00001).ToList

        dgvVatLieu.DataSource = DGT.Where(Function(x) x.LoaiDinhMuc = LoaiDinhMuc.VL AndAlso x.KhoiLuong > 0.00001).ToList

        dgvNhanCong.DataSource = DGT.Where(Function(x) x.LoaiDinhMuc = LoaiDinhMuc.NC AndAlso x.KhoiLuong > 0.00001).ToList

        dgvMay.DataSource = DGT.Where(Function(x) x.LoaiDinhMuc = LoaiDinhMuc.M AndAlso x.KhoiLuong > 0.00001).ToList

        lbTongDonGia.Text = DKL.Where(Function(x) x.KhoiLuong > 0.00001).Sum(Function(x) x.ThanhTien).ToString("#,000")
        ' Unlike its grid, the material total also requires Strs.Any to match MaHieu against "V"
        ' and "TT", so it can be less than the sum of the rows shown in dgvVatLieu.
        lbTongVatLieu.Text = DGT.Where(Function(x) x.LoaiDinhMuc = LoaiDinhMuc.VL AndAlso x.KhoiLuong > 0.00001 AndAlso Strs.Any(x.MaHieu, New Object() {"V", "TT"})).Sum(Function(x) x.ThanhTien).ToString("#,000")
        lbTongNhanCong.Text = DGT.Where(Function(x) x.LoaiDinhMuc = LoaiDinhMuc.NC AndAlso x.KhoiLuong > 0.00001).Sum(Function(x) x.ThanhTien).ToString("#,000")
        lbTongCaMay.Text = DGT.Where(Function(x) x.LoaiDinhMuc = LoaiDinhMuc.M AndAlso x.KhoiLuong > 0.00001).Sum(Function(x) x.ThanhTien).ToString("#,000")

        ' The base is read back from the formatted labels, so it uses the totals rounded to whole
        ' units by "#,000", not the unrounded sums.
        Dim TongGTSD = CDouble(lbTongVatLieu, 0) + CDouble(lbTongNhanCong, 0) + CDouble(lbTongCaMay, 0)
        ' The surcharges compound: with GT 6.5, LN 5.5, VAT 10 and a base of 1,000,000, GT is
        ' 65,000, LN is 0.055 × 1.065 × 1,000,000 = 58,575, and VAT is 0.10 × 1.055 × 1.065 ×
        ' 1,000,000 = 112,357.5. GTLNVAT must hold at least three entries.
        DinhMuc.GTLNVAT(0).ThanhTien = CDouble(cpGT, 0) * 0.01 * TongGTSD
        DinhMuc.GTLNVAT(1).ThanhTien = CDouble(cpLN, 0) * 0.01 * (1 + CDouble(cpGT, 0) * 0.01) * TongGTSD
        DinhMuc.GTLNVAT(2).ThanhTien = CDouble(cpVAT, 0) * 0.01 * (1 + CDouble(cpLN, 0) * 0.01) * (1 + CDouble(cpGT, 0) * 0.01) * TongGTSD

        dgvCPK.DataSource = DinhMuc.GTLNVAT
        lbTongCPK.Text = DinhMuc.GTLNVAT.Sum(Function(x) x.ThanhTien).ToString("#,000")
    End Sub

    ''' <summary>
    ''' Any edit in any of the three percentage boxes recalculates everything, once per keystroke.
    ''' </summary>
    Private Sub cp_TextChanged(sender As Object, e As EventArgs) Handles cpGT.TextChanged, cpLN.TextChanged, cpVAT.TextChanged
        TinhDonGia()
    End Sub

    Private Sub bExportSheet_Click(sender As Object, e As EventArgs) Handles bExportSheet.Click
        If Estimate.frm_Ban_Quyen.Kiem_Tra_Ban_Quyen99 = False Then
            Estimate.Dang_ky_online.Show()
        Else
            ExportType = LoaiFile.All
            DienGiai = Estimate_Main.DKL
            Xuat_excel()
        End If

    End Sub
    ''' <summary>
    ''' The IsBusy check stops a second click from starting a run while one is in progress, which
    ''' RunWorkerAsync would reject.
    ''' </summary>
    Sub Xuat_excel()
        If bgWorker.IsBusy Then Exit Sub
        Progress.Visible = True
        Status.Visible = True
        bgWorker.RunWorkerAsync()
    End Sub

    ''' <summary>
    ''' Has no Handles clause, so it runs only once attached to bgWorker with AddHandler; the same
    ''' holds for the two handlers below.
    ''' </summary>
    Private Sub BackgroundWorker_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs)
        Progress.Value = e.ProgressPercentage
        Status.Text = e.ProgressPercentage & "%"
    End Sub

    Private Sub BackgroundWorker_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)
        Progress.Value = 0
        Progress.Visible = False
        Status.Visible = False
    End Sub

    ''' <summary>
    ''' Runs on the worker thread. DienGiai text is copied onto DKL by position, so item i of
    ''' DienGiai must correspond to item i of DKL and DienGiai must not be longer than DKL.
    ''' </summary>
    Private Sub BackgroundWorker_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)
        If ExportType = LoaiFile.All Then
            If Not DienGiai Is Nothing Then
                For i As Integer = 0 To DienGiai.Count - 1
                    DKL(i).DienGiai = DienGiai(i).DienGiai
                Next
            End If

            XuatSheetDongiaChitiet.ExportToExcelSheets(DKL, DMS, DGT, CDouble(cpGT.Text, 0), CDouble(cpLN.Text, 0), CDouble(cpVAT.Text, 0), Me)
        Else
            ' Any ExportType other than All exports the norm and price lists instead of the
            ' detailed unit-price sheets.
            ExportImportDMGT.ExportDMGT(DMS, DGT, ExportType, Me)
        End If
    End Sub

    ''' <summary>
    ''' Copies the selected price row, or the last one when no row is selected, and inserts the copy
    ''' directly after its source.
    ''' </summary>
    Private Sub bAddGT_Click(sender As Object, e As EventArgs) Handles bAddGT.Click
        Dim D = If(dgvGiaThang.CurrentRow Is Nothing, DGT.LastOrDefault, TryCast(dgvGiaThang.CurrentRow.DataBoundItem, DinhMuc))
        If D Is Nothing Then Exit Sub

        Dim NewDinhMuc As DinhMuc = DuToan.TinhDonGia.Clone(D)
        ' Strs.Increase is applied repeatedly until MaHieu no longer matches any existing entry,
        ' so codes in DGT stay unique after an add.
        Do While DGT.Any(Function(x) x.MaHieu = NewDinhMuc.MaHieu)
            NewDinhMuc.MaHieu = Strs.Increase(NewDinhMuc.MaHieu, 1)
        Loop
        ListExtensions.InsertOrAppend(DGT, DGT.IndexOf(D) + 1, NewDinhMuc)
        ' Unbinding before renumbering and rebinding makes the grid rebuild its rows so the
        ' inserted item and the new STT values appear.
        dgvGiaThang.DataSource = Nothing
        For i = 0 To DGT.Count - 1
            DGT(i).STT = (i + 1).ToString
        Next
        dgvGiaThang.DataSource = DGT
    End Sub

    Private Sub bRemoveGT_Click(sender As Object, e As EventArgs) Handles bRemoveGT.Click
        If dgvGiaThang.CurrentRow Is Nothing Then Exit Sub
        Dim D = TryCast(dgvGiaThang.CurrentRow.DataBoundItem, DinhMuc)
        If D Is Nothing Then Exit Sub

        ' Only Yes proceeds; both No and Cancel leave the list unchanged.
        If MessageBox.Show("Bạn có muốn Xóa ĐM/ĐG/GT " & D.MaHieu & " hay không? Việc xóa dữ liệu có thể làm sai kết quả tính toán!", "NORSALIO dự toán 5 phút", MessageBoxButtons.YesNoCancel) <> Windows.Forms.DialogResult.Yes Then Exit Sub
        DGT.Remove(D)
        dgvGiaThang.DataSource = Nothing
        For i = 0 To DGT.Count - 1
            DGT(i).STT = (i + 1).ToString
        Next
        dgvGiaThang.DataSource = DGT
    End Sub

    Private Sub bSaveGT_Click(sender As Object, e As EventArgs) Handles bSaveGT.Click
        ' ResetData(Nothing) after saving reloads the form's data from what was just written.
        Call SaveFileGiaThang(DGT)
        Call ResetData(Nothing)
    End Sub

    Private Sub bResetGT_Click(sender As Object, e As EventArgs) Handles bResetGT.Click
        ' Overwrites the price file with the sample and reloads, discarding unsaved edits.
        Call Files.ResetSampleFile(LoaiFile.GiaThangMau)
        Call ResetData(Nothing)
    End Sub

    Private Sub bAddDM_Click(sender As Object, e As EventArgs) Handles bAddDM.Click
        Dim D = If(dgvDMS.CurrentRow Is Nothing, DMS.LastOrDefault, TryCast(dgvDMS.CurrentRow.DataBoundItem, DinhMuc))
        If D Is Nothing Then Exit Sub

        Dim NewDinhMuc As DinhMuc = DuToan.TinhDonGia.Clone(D)
        Do While DMS.Any(Function(x) x.MaHieu = NewDinhMuc.MaHieu)
            NewDinhMuc.MaHieu = Strs.Increase(NewDinhMuc.MaHieu, 1)
        Loop
        ListExtensions.InsertOrAppend(DMS, DMS.IndexOf(D) + 1, NewDinhMuc)
        dgvDMS.DataSource = Nothing
        For i = 0 To DMS.Count - 1
            DMS(i).STT = (i + 1).ToString
        Next
        dgvDMS.DataSource = DMS

        ' Moves the selection to the new copy so that the child grids and the next add act on it.
        dgvDMS.CurrentCell = dgvDMS.Rows(DMS.IndexOf(NewDinhMuc)).Cells(0)
    End Sub

    Private Sub bRemoveDM_Click(sender As Object, e As EventArgs) Handles bRemoveDM.Click
        If dgvDMS.CurrentRow Is Nothing Then Exit Sub
        Dim D = TryCast(dgvDMS.CurrentRow.DataBoundItem, DinhMuc)
        If D Is Nothing Then Exit Sub

        If MessageBox.Show("Bạn có muốn Xóa ĐM/ĐG/GT " & D.MaHieu & " hay không? Việc xóa dữ liệu có thể làm sai kết quả tính toán!", "NORSALIO dự toán 5 phút", MessageBoxButtons.YesNoCancel) <> Windows.Forms.DialogResult.Yes Then Exit Sub

        DMS.Remove(D)
        dgvDMS.DataSource = Nothing
        For i = 0 To DMS.Count - 1
            DMS(i).STT = (i + 1).ToString
        Next
        dgvDMS.DataSource = DMS
    End Sub

    Private Sub bSaveDM_Click(sender As Object, e As EventArgs) Handles bSaveDM.Click
        Call SaveFileDM(DMS)
        Call ResetData(Nothing)
    End Sub

    Private Sub bResetDM_Click(sender As Object, e As EventArgs) Handles bResetDM.Click
        Call Files.ResetSampleFile(LoaiFile.DinhMuc)
        Call ResetData(Nothing)
    End Sub

    ''' <summary>
    ''' Adds a material line to the norm selected in dgvDMS. The source is the selected VL row, else
    ''' the norm's last VL child, else the first VL in DGT.
    ''' </summary>
    Private Sub bAddVL_Click(sender As Object, e As EventArgs) Handles bAddVL.Click
        Dim DMDG = TryCast(dgvDMS.CurrentRow?.DataBoundItem, DinhMuc)
        If DMDG Is Nothing Then Exit Sub

        Dim VL = If(dgvDMVL.CurrentRow Is Nothing, DMDG.VLNCM.LastOrDefault(Function(x) x.LoaiDinhMuc = LoaiDinhMuc.VL), TryCast(dgvDMVL.CurrentRow.DataBoundItem, DinhMuc))
        If VL Is Nothing Then VL = DGT.FirstOrDefault(Function(x) x.LoaiDinhMuc = LoaiDinhMuc.VL)
        If VL Is Nothing Then Exit Sub

        Dim NewVL As DinhMuc = DuToan.TinhDonGia.Clone(VL)
        ' When the source came from DGT, IndexOf returns -1 and the copy goes to position 0.
        ' Unlike the top-level adds, no uniqueness loop runs, so the norm may end up with
        ' duplicate codes.
        ListExtensions.InsertOrAppend(DMDG.VLNCM, DMDG.VLNCM.IndexOf(VL) + 1, NewVL)

        dgvDMVL.DataSource = Nothing
        ' STT is numbered across all of VLNCM, including NC and M children, so the numbers seen in
        ' the VL grid can skip values.
        For i = 0 To DMDG.VLNCM.Count - 1
            DMDG.VLNCM(i).STT = (i + 1).ToString
        Next
        ' The grid is bound to a filtered copy of the list. Field edits reach the shared DinhMuc
        ' objects, but adding or removing rows must go through VLNCM as these handlers do.
        dgvDMVL.DataSource = DMDG.VLNCM.Where(Function(x) x.LoaiDinhMuc = LoaiDinhMuc.VL).ToList
    End Sub

    Private Sub bRemoveVL_Click(sender As Object, e As EventArgs) Handles bRemoveVL.Click
        Dim DMDG = TryCast(dgvDMS.CurrentRow?.DataBoundItem, DinhMuc)
        If DMDG Is Nothing OrElse dgvDMVL.CurrentRow Is Nothing Then Exit Sub

        Dim VL = TryCast(dgvDMVL.CurrentRow.DataBoundItem, DinhMuc)
        If VL Is Nothing Then Exit Sub

        If MessageBox.Show("Bạn có muốn Xóa ĐM/ĐG/GT " & VL.MaHieu & " hay không? Việc xóa dữ liệu có thể làm sai kết quả tính toán!", "NORSALIO dự toán 5 phút", MessageBoxButtons.YesNoCancel) <> Windows.Forms.DialogResult.Yes Then Exit Sub

        ' Only VL is removed from the norm's VLNCM. The DGT entry it may have been cloned from is
        ' untouched.
        DMDG.VLNCM.Remove(VL)

        dgvDMVL.DataSource = Nothing
        For i = 0 To DMDG.VLNCM.Count - 1
            DMDG.VLNCM(i).STT = (i + 1).ToString
        Next
        dgvDMVL.DataSource = DMDG.VLNCM.Where(Function(x) x.LoaiDinhMuc = LoaiDinhMuc.VL).ToList
    End Sub

    ''' <summary>
    ''' Mirrors bAddVL for machine lines, falling back to the norm's last M child and then to the
    ''' first M entry in DGT.
    ''' </summary>
    Private Sub bAddM_Click(sender As Object, e As EventArgs) Handles bAddM.Click
        Dim DMDG = TryCast(dgvDMS.CurrentRow?.DataBoundItem, DinhMuc)
        If DMDG Is Nothing Then Exit Sub

        Dim M = If(dgvDMM.CurrentRow Is Nothing, DMDG.VLNCM.LastOrDefault(Function(x) x.LoaiDinhMuc = LoaiDinhMuc.M), TryCast(dgvDMM.CurrentRow.DataBoundItem, DinhMuc))
        If M Is Nothing Then M = DGT.FirstOrDefault(Function(x) x.LoaiDinhMuc = LoaiDinhMuc.M)
        If M Is Nothing Then Exit Sub

        Dim NewM As DinhMuc = DuToan.TinhDonGia.Clone(M)
        ListExtensions.InsertOrAppend(DMDG.VLNCM, DMDG.VLNCM.IndexOf(M) + 1, NewM)

        dgvDMM.DataSource = Nothing
        For i = 0 To DMDG.VLNCM.Count - 1
            DMDG.VLNCM(i).STT = (i + 1).ToString
        Next
        dgvDMM.DataSource = DMDG.VLNCM.Where(Function(x) x.LoaiDinhMuc = LoaiDinhMuc.M).ToList
    End Sub

    Private Sub bRemoveM_Click(sender As Object, e As EventArgs) Handles bRemoveM.Click
        Dim DMDG = TryCast(dgvDMS.CurrentRow?.DataBoundItem, DinhMuc)
        ' Mirrors bRemoveVL for the machine grid; the variable named VL here holds the selected M
        ' line.
        If DMDG Is Nothing OrElse dgvDMM.CurrentRow Is Nothing Then Exit Sub

        Dim VL = TryCast(dgvDMM.CurrentRow.DataBoundItem, DinhMuc)
        If VL Is Nothing Then Exit Sub

        If MessageBox.Show("Bạn có muốn Xóa ĐM/ĐG/GT " & VL.MaHieu & " hay không? Việc xóa dữ liệu có thể làm sai kết quả tính toán!", "NORSALIO dự toán 5 phút", MessageBoxButtons.YesNoCancel) <> Windows.Forms.DialogResult.Yes Then Exit Sub

        DMDG.VLNCM.Remove(VL)

        dgvDMM.DataSource = Nothing
        For i = 0 To DMDG.VLNCM.Count - 1
            DMDG.VLNCM(i).STT = (i + 1).ToString
        Next
        dgvDMM.DataSource = DMDG.VLNCM.Where(Function(x) x.LoaiDinhMuc = LoaiDinhMuc.M).ToList
    End Sub
End Class
