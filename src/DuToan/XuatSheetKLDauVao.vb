' Writes items into a worksheet obtained through Excels.GetWS. Sheets whose name contains "KL" get
' one flat quantity list. Other sheets get three groups by LoaiDinhMuc, each with a bold header
' row and the items' GiaThang. Every written item stores its value cell's address in Address, so
' other cells can refer to it. Alignment, row heights and borders are then applied down to the
' last row used.
Imports Estimate.Maths
Imports Microsoft.Office.Interop.Excel
Namespace DuToan
Module XuatSheetKLDauVao
    Public MoneyNumberFormat As String = Defs.MoneyNumberFormat
    Public DMNumberFormat As String = Defs.DMNumberFormat
    Public KLNumberFormat As String = Defs.KLNumberFormat

    Function ExportKLDauVao(ByVal DGT As IEnumerable(Of DinhMuc), ByVal sheetname As String, ByVal wsXDM As Worksheet, ByVal wb As Workbook, Optional ByVal vl As Boolean = True) As Worksheet
        Dim ws As Worksheet = Excels.GetWS(wb, sheetname, wsXDM)
        ' When no sheet is obtained, Nothing is returned and nothing is written.
        If ws Is Nothing Then Return ws
        ws.Name = sheetname

        ' Rows are inserted at r rather than overwritten, so content already below is pushed down.
        Dim r = 6
        Dim stt = 1
        If sheetname.Contains("KL") Then
            For Each dm In DGT
                ws.Rows(r).Insert()
                ws.Rows(r).VerticalAlignment = XlVAlign.xlVAlignTop

                ws.Cells(r, 1).Value2 = stt
                ws.Cells(r, 2).Value2 = dm.MaHieu
                ws.Cells(r, 3).Value2 = dm.TenCongViec
                ws.Cells(r, 4).Value2 = dm.DonVi
                ws.Cells(r, 5).Value2 = dm.KhoiLuong
                ws.Cells(r, 5).NumberFormat = KLNumberFormat
                dm.Address = GetAddress(ws.Cells(r, 5))
                stt += 1
                r += 1
            Next
        Else
            ' Grouped sheets start one row earlier, so the first group header lands in row 5.
            r -= 1
            Dim dic As New Dictionary(Of LoaiDinhMuc, String) From
                    {{LoaiDinhMuc.VL, "Loại vật liệu, công việc"},
                     {LoaiDinhMuc.NC, "Loại nhân công"},
                     {LoaiDinhMuc.M, "Máy thi công"}}
            For Each ex In dic
                ws.Rows(r).Font.Bold = True
                ws.Cells(r, 1).Value2 = "STT"
                ws.Cells(r, 2).Value2 = "Mã hiệu"
                ws.Cells(r, 3).Value2 = ex.Value
                ws.Cells(r, 4).Value2 = "Đơn vị"
                ws.Cells(r, 5).Value2 = "Giá"
                r += 1
                ' Items whose LoaiDinhMuc is not one of the three keys are not written.
                For Each dm In DGT.Where(Function(x) x.LoaiDinhMuc = ex.Key)
                    ws.Rows(r).Insert()
                    ws.Rows(r).VerticalAlignment = XlVAlign.xlVAlignTop
                    ws.Rows(r).Font.Bold = False

                    ws.Cells(r, 1).Value2 = stt
                    ws.Cells(r, 2).Value2 = dm.MaHieu
                    ws.Cells(r, 3).Value2 = dm.TenCongViec
                    ws.Cells(r, 4).Value2 = dm.DonVi
                    ws.Cells(r, 5).Value2 = dm.GiaThang
                    ws.Cells(r, 5).NumberFormat = MoneyNumberFormat
                    dm.Address = GetAddress(ws.Cells(r, 5))
                    stt += 1
                    r += 1
                Next
                ' Skips one row so the next group's header is separated from the previous items.
                r += 1
            Next
        End If

        ' A price sheet's group headers stay bold; its items were set plain above.
        If sheetname.Contains("KL") Then ws.Range(ws.Cells(6, 1), ws.Cells(r - 1, 5)).Font.Bold = False
        ws.Range(ws.Cells(6, 1), ws.Cells(r, 5)).VerticalAlignment = XlVAlign.xlVAlignTop
        ws.Range(ws.Cells(6, 1), ws.Cells(r, 5)).VerticalAlignment = XlVAlign.xlVAlignTop
        ws.Range(ws.Cells(6, 3), ws.Cells(r, 3)).HorizontalAlignment = XlHAlign.xlHAlignLeft
        ' The range starts at row 5, so the header row is also auto-fitted and bordered.
        ws.Range(ws.Cells(5, 1), ws.Cells(r, 5)).Rows.AutoFit()
        Excels.BorderAll(ws.Range(ws.Cells(5, 1), ws.Cells(r, 5)))
        Return ws
    End Function

    Function GetAddress(cell As Range) As String
        ' For sheet KL and cell E6, this returns 'KL'!$E$6, because Address defaults to absolute
        ' row and column.
        Return "'" & cell.Parent.Name & "'!" & cell.Address(, , XlReferenceStyle.xlA1)
    End Function
End Module
End Namespace
