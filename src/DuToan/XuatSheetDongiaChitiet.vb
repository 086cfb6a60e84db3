' Builds an Excel cost-estimate workbook from three lists of DinhMuc items: project details, the
' input quantity and price sheets, then a detailed unit-price sheet, followed by a chain of
' summary sheets. The GT, LN and VAT rates are first written into the shared DinhMuc.GTLNVAT
' entries. Those entries are appended to every task block as percentage rows. Each task's total
' cells are recorded on its DinhMuc item as sheet-qualified addresses, and the sheet's columns are
' published as workbook names before the summary exports run. Excel's separators are overridden
' for the whole run and restored near the end, and progress goes through fm.bgWorker from 0 to
' 100.
Option Explicit On
Option Strict Off

Imports System.IO
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel
Imports System.Runtime.InteropServices
Imports System.Web.Script.Serialization
Namespace DuToan
Module XuatSheetDongiaChitiet
    ''' <summary>
    ''' Snaps d to the nearest multiple of percent, then rounds to n decimals. For example, d=1234
    ''' and percent=50 gives 1234/50=24.68, which rounds to 25 and returns 1250. Math.Round defaults
    ''' to banker's rounding, so a quotient of 24.5 becomes 24. A percent of 0 returns d unchanged,
    ''' which avoids dividing by zero.
    ''' </summary>
    Public Function RoundPercent(d As Double, percent As Double, Optional n As Integer = 5) As Double
        If percent = 0 Then
            Return d
        Else
            Return Math.Round(Math.Round(d / percent) * percent, n)
        End If
    End Function

    ''' <summary>
    ''' These module-level formats are reassigned from Defs at the start of each export, so every
    ''' run writes with the current Defs values.
    ''' </summary>
    Public MoneyNumberFormat As String = Defs.MoneyNumberFormat
    Public DMNumberFormat As String = Defs.DMNumberFormat
    Public KLNumberFormat As String = Defs.KLNumberFormat

    Public Sub ExportToExcelSheets(ByVal DKL As List(Of DinhMuc),
                                   ByVal DMS As List(Of DinhMuc),
                                   ByVal DGT As List(Of DinhMuc),
                                   ByVal GT As Double, ByVal LN As Double, ByVal VAT As Double, fm As DuToanFrm)
        fm.bgWorker.ReportProgress(0)

        Dim ws As Worksheet = Nothing
        Dim xlW As Workbook = Nothing
        Dim xlApp As Excel.Application = StartExcel(xlW)

        If xlApp Is Nothing Then
            Return
        End If
        ' Each of the three lookups picks the first GTLNVAT entry whose upper-cased MaHieu
        ' contains the tag. The rates set here are what the percentage rows of every task block
        ' show.
        DinhMuc.GTLNVAT.FirstOrDefault(Function(x) x.MaHieu.ToUpper.Contains("GT")).DM = GT
        DinhMuc.GTLNVAT.FirstOrDefault(Function(x) x.MaHieu.ToUpper.Contains("LN")).DM = LN
        DinhMuc.GTLNVAT.FirstOrDefault(Function(x) x.MaHieu.ToUpper.Contains("VAT")).DM = VAT

        xlApp.ScreenUpdating = True
        xlApp.DisplayAlerts = True

        ' The user's separator settings are saved here and restored just before the workbook is
        ' shown. Formulas and number formats are therefore written under the Defs separators,
        ' whatever the machine's locale.
        Dim useSystemSep As Boolean = xlApp.UseSystemSeparators
        xlApp.UseSystemSeparators = False

        Dim decSep = xlApp.DecimalSeparator
        Dim thousandsSep = xlApp.ThousandsSeparator
        xlApp.ThousandsSeparator = Defs.ThousandsSeparator
        xlApp.DecimalSeparator = Defs.DecimalSeparator

        ' 08.02.2016 : chuyen ve dung money format khong phu thuoc vao thiet bi
        MoneyNumberFormat = Defs.MoneyNumberFormat
        DMNumberFormat = Defs.DMNumberFormat
        KLNumberFormat = Defs.KLNumberFormat
        fm.bgWorker.ReportProgress(10)

        Debug.Print("Export: MoneyNumberFormat=" & MoneyNumberFormat)

        ' When StartExcel returns no workbook, a new one is created from the template in the Data
        ' folder beside the assembly. The named sheets fetched below are expected to come from
        ' that template.
        If xlW Is Nothing Then
            xlW = xlApp.Workbooks.Add(Path.Combine(Files.AssemblyDirectory, "Data\ESPro.xltx"))
        End If

        ' Screen updating and alerts stay off during the cell-by-cell writes below and are
        ' switched back on only after the summaries are done.
        xlApp.ScreenUpdating = False
        xlApp.DisplayAlerts = False

        xlApp.ActiveWindow.Activate()

        ws = GetWS(xlW, "NHẬP_TTCT")
        ' The details go into C5:C10 of the info sheet. Title rows 2 and 3 of the detail sheet
        ' reference C5 and C6 by formula, so edits there flow through.
        ws.Range("C5").Value2 = fm.txt_ten_cong_trinh.Text
        ws.Range("C6").Value2 = fm.txt_ten_hang_muc.Text
        ws.Range("C7").Value2 = fm.txt_ten_dia_diem.Text
        ws.Range("C8").Value2 = fm.txt_ten_cdt.Text
        ws.Range("C9").Value2 = fm.txt_don_vi_thi_cong.Text
        ws.Range("C10").Value2 = fm.txt_ngay_bg.Text

        fm.bgWorker.ReportProgress(20)

        ' Only items with quantity above 0.00001 are exported. The same threshold is reused for
        ' the detail rows and the last two summaries, so all these sheets cover the same tasks.
        ws = XuatSheetKLDauVao.ExportKLDauVao(DKL.Where(Function(x) x.KhoiLuong > 0.00001), "NHẬP_KL", Nothing, xlW, True)
        fm.bgWorker.ReportProgress(30)

        ws = XuatSheetKLDauVao.ExportKLDauVao(DGT, "NHẬP_GIÁ VL+NC+M+KH", Nothing, xlW, True)
        fm.bgWorker.ReportProgress(40)

        Dim wsB As Worksheet = GetWS(xlW, "0.BÌA", ws)
        ws = GetWS(xlW, "1.Đơn giá chi tiết", wsB)
        If (ws Is Nothing) Then
            Return
        End If

        ' Clearing the used range lets a re-export into an existing workbook start from a blank
        ' sheet.
        ws.UsedRange.Clear()

        ws.Cells(1, 1).Value2 = "BẢNG ĐƠN GIÁ CHI TIẾT"
        ws.Cells(1, 1).Font.Bold = True
        ws.Cells(1, 1).Font.Size = 15
        ws.Cells(1, 1).HorizontalAlignment = XlHAlign.xlHAlignCenterAcrossSelection
        ws.Cells(1, 1).VerticalAlignment = XlVAlign.xlVAlignCenter
        ws.Range(ws.Cells(1, 1), ws.Cells(1, 9)).Merge()

        ws.Cells(2, 1).Font.Bold = True
        ws.Range(ws.Cells(2, 1), ws.Cells(2, 9)).Merge()
        ws.Cells(2, 1).HorizontalAlignment = XlHAlign.xlHAlignCenterAcrossSelection
        ws.Cells(2, 1).Value2 = "=""CÔNG TRÌNH: "" & NHẬP_TTCT!C5"

        ws.Cells(3, 1).Font.Bold = True
        ws.Range(ws.Cells(3, 1), ws.Cells(3, 9)).Merge()
        ws.Cells(3, 1).HorizontalAlignment = XlHAlign.xlHAlignCenterAcrossSelection
        ws.Cells(3, 1).Value2 = "=""HẠNG MỤC: "" &NHẬP_TTCT!C6"

        ' The 16 headers map to columns A through P. Columns J to P are hidden helpers: task
        ' quantity, total resource quantity, quantity again, amount, and the VL, NC and M splits
        ' of the amount.
        Dim arr As String() = ("STT" & ControlChars.Tab &
                                "Mã hiệu" & ControlChars.Tab &
                                "Mã VL,NC,M" & ControlChars.Tab &
                                "Tên công việc" & ControlChars.Tab &
                                "Đơn vị" & ControlChars.Tab &
                                "Định mức" & ControlChars.Tab &
                                "Đơn giá" & ControlChars.Tab &
                                "Hệ số" & ControlChars.Tab &
                                "Thành tiền" & ControlChars.Tab &
                                "Khối lượng" & ControlChars.Tab &
                                " Tổng khối lượng" & ControlChars.Tab &
                                "Khối lượng" & ControlChars.Tab &
                                "Thành tiền" & ControlChars.Tab &
                                "Vật liệu" & ControlChars.Tab &
                                "Nhân công" & ControlChars.Tab &
                                "Máy").Split(ControlChars.Tab)

        For index As Integer = 0 To arr.Length - 1
            ws.Cells(5, index + 1).Value2 = arr(index)
            ws.Cells(5, index + 1).Font.Bold = True
            ws.Cells(5, index + 1).HorizontalAlignment = XlHAlign.xlHAlignCenter
            ws.Cells(5, index + 1).VerticalAlignment = XlVAlign.xlVAlignCenter
            ws.Cells(5, index + 1).WrapText = True
        Next

        ws.Rows(1).RowHeight = 34.5
        ws.Rows(2).RowHeight = 20
        ws.Rows(3).RowHeight = 20
        ws.Rows(5).RowHeight = 34.5

        ws.Columns(1).ColumnWidth = 8
        ws.Columns(1).HorizontalAlignment = XlHAlign.xlHAlignCenter
        ws.Columns(2).ColumnWidth = 10
        ws.Columns(2).HorizontalAlignment = XlHAlign.xlHAlignCenter
        ws.Columns(3).ColumnWidth = 10
        ws.Columns(4).ColumnWidth = 55.18
        ws.Columns(5).HorizontalAlignment = XlHAlign.xlHAlignCenter
        ws.Columns(6).ColumnWidth = 10
        ws.Columns(7).ColumnWidth = 12
        ws.Columns(9).ColumnWidth = 12
        ws.Columns(10).ColumnWidth = 12
        ws.Columns(10).EntireColumn.Hidden = True

        ws.Columns(11).ColumnWidth = 12
        ws.Columns(11).EntireColumn.Hidden = True

        ws.Columns(12).ColumnWidth = 12
        ws.Columns(12).EntireColumn.Hidden = True

        ws.Columns(13).ColumnWidth = 12
        ws.Columns(13).EntireColumn.Hidden = True

        ws.Columns(14).ColumnWidth = 12
        ws.Columns(14).EntireColumn.Hidden = True

        ws.Columns(15).ColumnWidth = 12
        ws.Columns(15).EntireColumn.Hidden = True

        ws.Columns(16).ColumnWidth = 12
        ws.Columns(16).EntireColumn.Hidden = True

        Dim startRow As Integer = 6
        Dim STT As Integer = 1

        Dim shName As String = ws.Cells(startRow, 1).Address
        Dim DKL1 = DKL.Where(Function(x) x.KhoiLuong > 0.00001).ToList
        ' For every task row, the first row of its block carries the number, code, name, unit and
        ' a formula link to the item's Address. Child rows follow, and the block totals are
        ' written back into the first row afterwards.
        For Each dm As DinhMuc In DKL1
            ' Spreads progress over 40 to 80 and caps it at 80. With 100 items, item index 50
            ' reports 40 + 40 × 50 / 100 = 60.
            fm.bgWorker.ReportProgress(Math.Min(40 + 40 * DKL1.IndexOf(dm) / DKL1.Count, 80))

            ws.Rows(startRow).VerticalAlignment = XlVAlign.xlVAlignTop
            ws.Cells(startRow, 1).Value2 = STT
            ws.Cells(startRow, 2).Value2 = dm.MaHieu
            ws.Cells(startRow, 4).Value2 = dm.TenCongViec
            ws.Cells(startRow, 4).Font.Bold = True
            ws.Cells(startRow, 4).Font.Italic = True
            ws.Cells(startRow, 5).Value2 = dm.DonVi
            ws.Cells(startRow, 10).Value2 = "=" + dm.Address
            ws.Cells(startRow, 10).NumberFormat = KLNumberFormat
            ' firstRow marks the task's own row. The relative R[-k] offsets in child formulas are
            ' computed from it, so each child row points back to its own task.
            Dim firstRow As Integer = startRow
            startRow = startRow + 1

            If (Not dm.VLNCM Is Nothing) Then

                ' Union lists the task's own resources first, then any GTLNVAT entries not already
                ' among them. The Contains test below tells the two kinds apart.
                For Each dmvlncm As DinhMuc In dm.VLNCM.Union(DinhMuc.GTLNVAT)

                    ws.Cells(startRow, 3).Value2 = dmvlncm.MaHieu
                    ws.Cells(startRow, 4).Value2 = dmvlncm.TenCongViec
                    If dm.VLNCM.Contains(dmvlncm) Then
                        ws.Cells(startRow, 5).Value2 = dmvlncm.DonVi
                        ws.Cells(startRow, 6).Value2 = dmvlncm.DM
                        ws.Cells(startRow, 6).NumberFormat = DMNumberFormat
                        ws.Cells(startRow, 7).Value2 = dmvlncm.DonGia
                        ' When the price list has an item with the same MaHieu, the unit price
                        ' becomes a link to that item's cell instead of the literal DonGia. Price
                        ' edits on the input sheet then propagate.
                        Dim rowdg = DGT.FirstOrDefault(Function(x) x.MaHieu = dmvlncm.MaHieu)
                        If rowdg IsNot Nothing Then
                            ws.Cells(startRow, 7).Value2 = "=" + rowdg.Address
                        End If
                        ws.Cells(startRow, 7).NumberFormat = MoneyNumberFormat

                        ws.Cells(startRow, 8).Value2 = dmvlncm.HeSo
                        ws.Cells(startRow, 9).Value2 = "=RC[-3]*RC[-2]*RC[-1]"
                        ws.Cells(startRow, 9).NumberFormat = MoneyNumberFormat
                        ws.Cells(startRow, 10).Value2 = "=R[-" & (startRow - firstRow) & "]C"
                        ws.Cells(startRow, 10).NumberFormat = KLNumberFormat
                        ' Column K is F×J, the resource norm times the task quantity. Column L
                        ' repeats the task quantity, and column M is I×L, the amount for the whole
                        ' quantity.
                        ws.Cells(startRow, 11).Value2 = "=RC[-5]*RC[-1]"
                        ws.Cells(startRow, 11).NumberFormat = DMNumberFormat

                        ws.Cells(startRow, 12).Value2 = "=R[-" & (startRow - firstRow) & "]C[-2]"
                        ws.Cells(startRow, 12).NumberFormat = KLNumberFormat
                        ws.Cells(startRow, 13).Value2 = "=RC[-4]*RC[-1]"
                        ws.Cells(startRow, 13).NumberFormat = MoneyNumberFormat
                        ' The amount is copied into exactly one of N, O or P by resource type.
                        ' Every type other than VL and NC lands in P, which gives the per-type
                        ' totals on the task row.
                        If dmvlncm.LoaiDinhMuc = LoaiDinhMuc.VL Then
                            ws.Cells(startRow, 14).Value2 = "=RC[-1]"
                            ws.Cells(startRow, 14).NumberFormat = MoneyNumberFormat
                        ElseIf dmvlncm.LoaiDinhMuc = LoaiDinhMuc.NC Then
                            ws.Cells(startRow, 15).Value2 = "=RC[-2]"
                            ws.Cells(startRow, 15).NumberFormat = MoneyNumberFormat
                        Else
                            ws.Cells(startRow, 16).Value2 = "=RC[-3]"
                            ws.Cells(startRow, 16).NumberFormat = MoneyNumberFormat
                        End If

                    Else
                        ws.Cells(startRow, 6).Value2 = dmvlncm.DM & "%"
                        ' The sum spans from the first child row up to the row just above. Earlier
                        ' percentage rows are included, so the rates compound. With resources on
                        ' rows 7–9 and a task on row 6, the first percentage row (row 10) sums
                        ' I7:I9. The next one (row 11) sums I7:I10.
                        ws.Cells(startRow, 9).Value2 = "=SUM(R[-" & (startRow - firstRow - 1) & "]C:R[-1]C)*RC[-3]"
                        ws.Cells(startRow, 9).NumberFormat = MoneyNumberFormat

                        ws.Cells(startRow, 12).Value2 = "=R[-" & (startRow - firstRow) & "]C[-2]"
                        ws.Cells(startRow, 12).NumberFormat = KLNumberFormat
                        ws.Cells(startRow, 13).Value2 = "=RC[-4]*RC[-1]"
                        ws.Cells(startRow, 13).NumberFormat = MoneyNumberFormat
                    End If

                    startRow = startRow + 1
                Next

                ' startRow now sits one past the last child row, so the offset startRow−firstRow−1
                ' reaches the last child. With children on rows 7–11, the offset is 12−6−1=5,
                ' giving SUM(I11:I7). Excel treats this the same as I7:I11.
                ws.Cells(firstRow, 9).Value2 = "=SUM(R[" & (startRow - firstRow - 1) & "]C:R[1]C)"
                ws.Cells(firstRow, 9).NumberFormat = MoneyNumberFormat
                ' The sheet-qualified addresses of the block totals are stored on the task item so
                ' other sheets can reference these exact cells. Tasks whose VLNCM is Nothing get
                ' no child rows and no stored addresses.
                dm.DGAddress = GetAddress(ws.Cells(firstRow, 9))

                ws.Cells(firstRow, 13).Value2 = "=SUM(R[" & (startRow - firstRow - 1) & "]C:R[1]C)"
                ws.Cells(firstRow, 13).NumberFormat = MoneyNumberFormat
                dm.ThanhTienAddress = GetAddress(ws.Cells(firstRow, 13))

                ws.Cells(firstRow, 14).Value2 = "=SUM(R[" & (startRow - firstRow - 1) & "]C:R[1]C)"
                ws.Cells(firstRow, 14).NumberFormat = MoneyNumberFormat
                dm.DGVLAddress = GetAddress(ws.Cells(firstRow, 14))

                ws.Cells(firstRow, 15).Value2 = "=SUM(R[" & (startRow - firstRow - 1) & "]C:R[1]C)"
                ws.Cells(firstRow, 15).NumberFormat = MoneyNumberFormat
                dm.DGNCAddress = GetAddress(ws.Cells(firstRow, 15))


                ws.Cells(firstRow, 16).Value2 = "=SUM(R[" & (startRow - firstRow - 1) & "]C:R[1]C)"
                ws.Cells(firstRow, 16).NumberFormat = MoneyNumberFormat
                dm.DGMAddress = GetAddress(ws.Cells(firstRow, 16))

            End If


            ' The row number advances for every task, whether or not it had resource rows.
            STT = STT + 1

        Next

        ' The loop leaves startRow one past the last written row. Stepping back makes it the last
        ' data row for the formatting and named ranges below.
        startRow = startRow - 1


        ws.Range(ws.Cells(6, 1), ws.Cells(startRow, 9)).VerticalAlignment = XlVAlign.xlVAlignTop
        Excels.BorderAll(ws.Range(ws.Cells(5, 1), ws.Cells(startRow, 16)))

        ws.Range(ws.Cells(4, 1), ws.Cells(startRow, 9)).WrapText = True
        ws.Range(ws.Cells(4, 1), ws.Cells(startRow, 9)).Rows.AutoFit()

        Dim names As Excel.Name
        ' The names cover rows 6 through the last data row in columns C–I, C, K and M. The ranges
        ' therefore grow or shrink with the number of tasks exported.
        names = xlW.Names.Add(Name:="Data_Out_KL_VL",
                        RefersTo:=ws.Range("C6:I" & startRow))

        names = xlW.Names.Add(Name:="Data_Out_Mahieu",
                        RefersTo:=ws.Range("C6:C" & startRow))

        names = xlW.Names.Add(Name:="Data_Out_VLNCM",
                        RefersTo:=ws.Range("K6:K" & startRow))
        names = xlW.Names.Add(Name:="Data_Out_CPK",
                        RefersTo:=ws.Range("M6:M" & startRow))

        fm.bgWorker.ReportProgress(82)

        ' Each summary export receives the previously returned sheet and returns a new one. The
        ' chain stops at the first export that returns Nothing. The VL, NC and M summaries are
        ' filtered by type and by the quantity threshold, while GTLNVAT is passed whole.
        ws = ExportVLNCMCPKs.ExportVLNCMCPK(DGT.Where(Function(x) x.LoaiDinhMuc = LoaiDinhMuc.VL And x.KhoiLuong > 0.00001), "2.Tổng hợp vật liệu", ws, xlW, True)
        fm.bgWorker.ReportProgress(85)
        If (Not ws Is Nothing) Then
            ws = ExportVLNCMCPKs.ExportVLNCMCPK(DGT.Where(Function(x) x.LoaiDinhMuc = LoaiDinhMuc.NC And x.KhoiLuong > 0.00001), "3.Tổng hợp nhân công", ws, xlW, True)
        End If
        fm.bgWorker.ReportProgress(90)

        If (Not ws Is Nothing) Then
            ws = ExportVLNCMCPKs.ExportVLNCMCPK(DGT.Where(Function(x) x.LoaiDinhMuc = LoaiDinhMuc.M And x.KhoiLuong > 0.00001), "4.Tổng hợp máy thi công", ws, xlW, True)
        End If
        fm.bgWorker.ReportProgress(93)
        If (Not ws Is Nothing) Then
            ws = ExportVLNCMCPKs.ExportVLNCMCPK(DinhMuc.GTLNVAT, "5.Chi phí khác", ws, xlW, False)
        End If
        fm.bgWorker.ReportProgress(95)

        If (Not ws Is Nothing) Then
            ws = ExportVLNCMCPKs.ExportDGDT(DKL.Where(Function(x) x.KhoiLuong > 0.00001), "7.Đơn giá dự thầu", ws, xlW, False)
        End If

        fm.bgWorker.ReportProgress(97)

        If (Not ws Is Nothing) Then
            ws = ExportVLNCMCPKs.ExportGTCP(DKL.Where(Function(x) x.KhoiLuong > 0.00001), "Giá theo chi phí", ws, xlW, False)
        End If

        fm.bgWorker.ReportProgress(99)
        ' This sheet is looked up independently of the chain, so it is filled whenever the
        ' workbook contains it.
        ws = GetWS(xlW, "6.Tổng hợp chi phí")

        If (Not ws Is Nothing) Then
            startRow = 10
            ' Recalculating first makes D10 hold its current total before its value is read and
            ' spelled out in words.
            ws.Calculate()
            ' deu tien, neu lam tròn đến 0 ko co phan thap phan, thi hien thi thanh chu
            ws.Cells(startRow + 1, 1).Value2 = "=IF(ROUND(" & ws.Cells(startRow, 4).Address & ",0)=ROUND(" & ws.Cells(startRow, 4).Value2 & ",0)," _
                                                           & """Bằng chữ: " & mdl_so_thanh_chu.NumberToText(ws.Cells(startRow, 4).Value2, True) & """," _
                                                           & """Bằng  chữ: .../."")"

            ' sai, làm tròn đến 0 khac so voi ban dg, thi hien thi Bằng chữ:.../."

        End If
        ' The saved separators are restored only after every formula has been written, so the
        ' user's settings come back once the export is complete.
        xlApp.DecimalSeparator = decSep
        xlApp.ThousandsSeparator = thousandsSep
        xlApp.UseSystemSeparators = useSystemSep

        xlApp.Calculation = XlCalculation.xlCalculationAutomatic

        ' The material summary is activated so the workbook opens on that sheet once Excel is made
        ' visible.
        ws = GetWS(xlW, "2.Tổng hợp vật liệu")
        ws.Activate()

        xlApp.ScreenUpdating = True
        xlApp.DisplayAlerts = True
        xlApp.Visible = True

        fm.bgWorker.ReportProgress(100)

    End Sub

    ''' <summary>
    ''' The sheet name is quoted because names such as "1.Đơn giá chi tiết" contain spaces and dots.
    ''' A cell at row 6, column 9 of that sheet yields '1.Đơn giá chi tiết'!$I$6, using Address's
    ''' default absolute reference.
    ''' </summary>
    Public Function GetAddress(cell As Microsoft.Office.Interop.Excel.Range) As String
        Return "'" & cell.Parent.Name & "'!" & cell.Address(ReferenceStyle:=XlReferenceStyle.xlA1, External:=False)
    End Function

End Module
End Namespace
