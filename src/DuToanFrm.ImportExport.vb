' Handles the form's Excel import, export and copy buttons, and keeps a bound row in step when a
' combo value is picked in the dgvDMVL or dgvDMM grid. The export and copy handlers stop and show
' Dang_ky_online when Kiem_Tra_Ban_Quyen99 fails, and export also requires an internet connection.
' Import takes one .xlsx path, passes it to ExportImportDMGT.ImportDMGT with the file kind, and
' then calls ResetData. Dirty combo cells are committed at once, so CellValueChanged fires and
' Change_Item can copy the name and unit from DGT into the row.
Imports System.IO
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Imports System.Windows.Forms

Imports Estimate.DuToan

Partial Public Class DuToanFrm
    Inherits System.Windows.Forms.Form

    Private Sub bExport_Click(sender As Object, e As EventArgs) Handles bExport.Click
        ' Connectivity is tested before the Kiem_Tra_Ban_Quyen99 check. With no connection, only a
        ' warning is shown and nothing is exported.
        If IsConnectedToInternet() = True Then
            If frm_Ban_Quyen.Kiem_Tra_Ban_Quyen99() = False Then
                Dang_ky_online.Show()
                Exit Sub
            End If
            ' ExportType is set before Xuat_excel runs. This handler and bExportGT_Click differ
            ' only in the LoaiFile value: DinhMuc here, GiaThangMau there.
            ExportType = LoaiFile.DinhMuc
            Xuat_excel()
        Else
            MessageBox.Show("Không có kết nối Internet.", "Thông báo!", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If
    End Sub

    Private Sub bImport_Click(sender As Object, e As EventArgs) Handles bImport.Click

        Dim sPath As List(Of String) = Files.GetPath(Me.GetType.FullName, "DMGTPath", False, "", "", "Excel file (*.xlsx)|*.xlsx")

        ' An empty result ends the handler, and only the first path is used. A path to a missing
        ' file also stops here, before any import takes place.
        If sPath.Count = 0 Then Exit Sub
        If Not File.Exists(sPath(0)) Then Exit Sub

        ExportImportDMGT.ImportDMGT(sPath(0), LoaiFile.DinhMuc)
        ResetData(Nothing)

    End Sub

    Private Sub bExportGT_Click(sender As Object, e As EventArgs) Handles bExportGT.Click
        If IsConnectedToInternet() = True Then
            If frm_Ban_Quyen.Kiem_Tra_Ban_Quyen99() = False Then
                Dang_ky_online.Show()
                Exit Sub
            End If
            ExportType = LoaiFile.GiaThangMau
            Xuat_excel()
        Else
            MessageBox.Show("Không có kết nối Internet.", "Thông báo!", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If
    End Sub

    Private Sub bImportGT_Click(sender As Object, e As EventArgs) Handles bImportGT.Click

        Dim sPath As List(Of String) = Files.GetPath(Me.GetType.FullName, "DMGTPath", False, "", "", "Excel file (*.xlsx)|*.xlsx")

        If sPath.Count = 0 Then Exit Sub
        If Not File.Exists(sPath(0)) Then Exit Sub

        ExportImportDMGT.ImportDMGT(sPath(0), LoaiFile.GiaThangMau)
        ResetData(Nothing)

    End Sub

    ''' <summary>
    ''' A combo selection stays uncommitted until the cell loses focus. Committing on the dirty flag
    ''' raises CellValueChanged as soon as a value is picked.
    ''' </summary>
    Private Sub dgvDMVL_CurrentCellDirtyStateChanged(sender As Object, e As EventArgs) Handles dgvDMVL.CurrentCellDirtyStateChanged
        If dgvDMVL.IsCurrentCellDirty Then
            dgvDMVL.CommitEdit(DataGridViewDataErrorContexts.Commit)
        End If
    End Sub

    Private Sub dgvDMM_CurrentCellDirtyStateChanged(sender As Object, e As EventArgs) Handles dgvDMM.CurrentCellDirtyStateChanged
        If dgvDMM.IsCurrentCellDirty Then
            dgvDMM.CommitEdit(DataGridViewDataErrorContexts.Commit)
        End If
    End Sub

    Private Sub dgv_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles dgvDMM.CellValueChanged, dgvDMVL.CellValueChanged
        Dim dgv As DataGridView = DirectCast(sender, DataGridView)
        ' RowIndex -1 is the header row and is skipped. Only a change whose current cell is a
        ' combo holding a value reaches Change_Item.
        If dgv IsNot Nothing AndAlso e.RowIndex >= 0 Then

            Dim cell = TryCast(dgv.CurrentCell, DataGridViewComboBoxCell)
            If cell IsNot Nothing AndAlso cell.Value IsNot Nothing Then
                ' Update UI rows, cells showing
                dgv.Invalidate()
                Change_Item(dgv, cell)
            End If
        End If

    End Sub

    Private Sub Change_Item(dgv As DataGridView, cell As DataGridViewComboBoxCell)

        If dgv Is Nothing OrElse dgv.CurrentCell Is Nothing Then Return
        If cell Is Nothing Then Return

        ' AndAlso binds tighter than OrElse, so this reads as (VL column present and matching)
        ' OrElse (M column present and matching AndAlso cell not Nothing).
        If dgv.Columns.Contains("cl_DM_VL_MH") AndAlso cell.ColumnIndex = dgv.Columns("cl_DM_VL_MH").Index OrElse
            (dgv.Columns.Contains("cl_DM_M_MH") AndAlso cell.ColumnIndex = dgv.Columns("cl_DM_M_MH").Index) AndAlso
            cell IsNot Nothing Then

            Dim dgvRow As DataGridViewRow = dgv.Rows(cell.RowIndex)
            ' DirectCast throws if the bound item is of another type. A row with no bound item
            ' gives Nothing and is skipped.
            Dim resourceDataRow = DirectCast(dgvRow.DataBoundItem, DuToan.DinhMuc)
            If resourceDataRow IsNot Nothing Then

                ' Takes the first DGT entry whose MaHieu equals the row's. With no match, the row
                ' keeps its name and unit.
                Dim rRow = DGT.FirstOrDefault(Function(x) x.MaHieu = resourceDataRow.MaHieu)
                If rRow IsNot Nothing Then

                    ' MaHieu is set to the equal value it was matched on, so only TenCongViec and
                    ' DonVi actually change.
                    resourceDataRow.MaHieu = rRow.MaHieu
                    resourceDataRow.TenCongViec = rRow.TenCongViec
                    resourceDataRow.DonVi = rRow.DonVi

                End If
            End If
        End If

    End Sub

    Private Sub btnCopy_Click(sender As Object, e As EventArgs) Handles btn_copy_excel_vatlieu.Click
        ' The copy handlers apply the Kiem_Tra_Ban_Quyen99 check but, unlike export, no internet
        ' check. Each one differs only in the grid it passes to copy_excel_est.
        If frm_Ban_Quyen.Kiem_Tra_Ban_Quyen99() = False Then
            Dang_ky_online.Show()
            Exit Sub
        End If
        Call mdl_est.copy_excel_est(dgvVatLieu)
    End Sub

    Private Sub btn_copy_excel_thkinhphi_Click(sender As Object, e As EventArgs) Handles btn_copy_excel_thkinhphi.Click
        If frm_Ban_Quyen.Kiem_Tra_Ban_Quyen99() = False Then
            Dang_ky_online.Show()
            Exit Sub
        End If
        Call mdl_est.copy_excel_est(dgvDonGia)
    End Sub

    Private Sub btn_copy_excel_nhancong_Click(sender As Object, e As EventArgs) Handles btn_copy_excel_nhancong.Click
        If frm_Ban_Quyen.Kiem_Tra_Ban_Quyen99() = False Then
            Dang_ky_online.Show()
            Exit Sub
        End If
        Call mdl_est.copy_excel_est(dgvNhanCong)
    End Sub

    Private Sub btn_copy_excel_may_Click(sender As Object, e As EventArgs) Handles btn_copy_excel_may.Click
        If frm_Ban_Quyen.Kiem_Tra_Ban_Quyen99() = False Then
            Dang_ky_online.Show()
            Exit Sub
        End If
        Call mdl_est.copy_excel_est(dgvMay)
    End Sub

    Private Sub btn_copy_excel_cpk_Click(sender As Object, e As EventArgs) Handles btn_copy_excel_cpk.Click
        If frm_Ban_Quyen.Kiem_Tra_Ban_Quyen99() = False Then
            Dang_ky_online.Show()
            Exit Sub
        End If
        Call mdl_est.copy_excel_est(dgvCPK)
    End Sub

    Private Sub btn_copy_excel_gia_thang_Click(sender As Object, e As EventArgs) Handles btn_copy_excel_gia_thang.Click
        If frm_Ban_Quyen.Kiem_Tra_Ban_Quyen99() = False Then
            Dang_ky_online.Show()
            Exit Sub
        End If
        ' The gia thang grid goes through the same copy_excel_est call as the other five grids.
        Call mdl_est.copy_excel_est(dgvGiaThang)
    End Sub


End Class
