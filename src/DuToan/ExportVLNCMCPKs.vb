' Builds estimate sheets in an Excel workbook from a sequence of DinhMuc items. Each function gets
' a sheet from GetWS using the workbook, the target name and wsXDM, renames it, and writes one row
' per item below the header in row 5. Most cells are formulas that point at the item's stored cell
' addresses or at the named ranges Data_Out_Mahieu, Data_Out_VLNCM and Data_Out_CPK, so the sheet
' stays linked to its source data. Each function then writes a SUM total row, recalculates the
' sheet, and adds an amount-in-words line from NumberToText before applying alignment, bold and
' borders.
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel
Namespace DuToan
Module ExportVLNCMCPKs
    ''' <summary>
    ''' These number formats are shared by all three exports: money cells use MoneyNumberFormat and
    ''' quantity cells use KLNumberFormat.
    ''' </summary>
    Public MoneyNumberFormat As String = Defs.MoneyNumberFormat
    Public DMNumberFormat As String = Defs.DMNumberFormat
    Public KLNumberFormat As String = Defs.KLNumberFormat

    ''' <summary>
    ''' Returns Nothing when GetWS yields no sheet, so callers must check the result before using
    ''' it.
    ''' </summary>
    Function ExportVLNCMCPK(ByVal DGT As IEnumerable(Of DinhMuc), ByVal sheetname As String, ByVal wsXDM As Excel.Worksheet, ByVal wb As Excel.Workbook, Optional ByVal vl As Boolean = True) As Excel.Worksheet
        Dim ws As Worksheet = GetWS(wb, sheetname, wsXDM)
        If ws Is Nothing Then Return ws
        ws.Name = sheetname

        ' For most sheets, rows are inserted from row 7 and row 6 is deleted after the loop, so
        ' the first item ends up in row 6. The "5.Chi phí khác" sheet inserts nothing and fills
        ' existing rows from row 6 instead.
        Dim CurrentRow = 7
        If sheetname = "5.Chi phí khác" Then CurrentRow = 6

        Dim count = 1
        Dim bSua = True

        For Each d In DGT
            If sheetname <> "5.Chi phí khác" Then
                ' Insert row
                ws.Rows(CurrentRow).Insert()
                ws.Rows(CurrentRow).VerticalAlignment = XlVAlign.xlVAlignTop
                ws.Cells(CurrentRow, 1).Value2 = count
                ws.Cells(CurrentRow, 2).Value2 = d.MaHieu
                ws.Cells(CurrentRow, 3).Value2 = d.TenCongViec
                ws.Cells(CurrentRow, 4).Value2 = d.DonVi
                ' The quantity is the sum of Data_Out_VLNCM over every entry whose code matches
                ' this row's column B.
                ws.Cells(CurrentRow, 5).Value2 = "=SUMIF(Data_Out_Mahieu," & ws.Cells(CurrentRow, 2).Address & ", Data_Out_VLNCM)"
                ws.Cells(CurrentRow, 5).NumberFormat = KLNumberFormat
                ws.Cells(CurrentRow, 6).Value2 = "=" & d.Address 'Don gia
                ws.Cells(CurrentRow, 6).NumberFormat = MoneyNumberFormat
                ws.Cells(CurrentRow, 7).Value2 = "=RC[-2]*RC[-1]" 'Thanh tien
                ws.Cells(CurrentRow, 7).NumberFormat = MoneyNumberFormat
            Else
                ' No row is inserted on this path, so the code in column B must already be on the
                ' sheet. Column G sums Data_Out_CPK for that code.
                ws.Cells(CurrentRow, 7).Value2 = "=SUMIF(Data_Out_Mahieu," & ws.Cells(CurrentRow, 2).Address & ",Data_Out_CPK)"
                ws.Cells(CurrentRow, 7).NumberFormat = MoneyNumberFormat
            End If
            count += 1
            CurrentRow += 1
        Next

        If sheetname <> "5.Chi phí khác" Then
            ' Deleting row 6 shifts every item up one row, so CurrentRow is decremented to keep
            ' pointing at the row just after the last item, which becomes the total row.
            ws.Rows(6).Delete(XlDeleteShiftDirection.xlShiftUp)
            CurrentRow -= 1
        End If

        ' With 3 items, CurrentRow ends at 9 on either path, so R[-3]C:R[-1]C sums rows 6 to 8.
        ws.Cells(CurrentRow, 7).Value2 = "=SUM(R[-" & (CurrentRow - 6) & "]C:R[-1]C)"
        ws.Cells(CurrentRow, 7).NumberFormat = MoneyNumberFormat
        ws.Cells(CurrentRow, 7).Font.Bold = True
        ' Recalculating first makes Value2 of the total hold the computed number, which the words
        ' line below needs.
        ws.Calculate()
        ' The computed total is embedded as a literal. If the live total later rounds differently,
        ' for example from 1234.4 to 1300, the cell shows the ".../." placeholder instead of stale
        ' words.
        ws.Cells(CurrentRow + 1, 1).Value2 = "=IF(ROUND(" & ws.Cells(CurrentRow, 7).Address & ",0)=ROUND(" & ws.Cells(CurrentRow, 7).Value2 & ",0),""Bằng chữ: " & NumberToText(ws.Cells(CurrentRow, 7).Value2, True) & """,""Bằng  chữ: .../."")"
        ws.Range(ws.Cells(6, 1), ws.Cells(CurrentRow - 1, 6)).Font.Bold = False
        ws.Range(ws.Cells(6, 1), ws.Cells(CurrentRow, 6)).VerticalAlignment = XlVAlign.xlVAlignTop
        ws.Range(ws.Cells(6, 1), ws.Cells(CurrentRow, 6)).VerticalAlignment = XlVAlign.xlVAlignTop
        ws.Range(ws.Cells(6, 3), ws.Cells(CurrentRow, 3)).HorizontalAlignment = XlHAlign.xlHAlignLeft
        ws.Range(ws.Cells(6, 5), ws.Cells(CurrentRow, 7)).HorizontalAlignment = XlHAlign.xlHAlignRight

        ' The borders span from header row 5 through the total row.
        BorderAll(ws.Range(ws.Cells(5, 1), ws.Cells(CurrentRow, 7)))
        Return ws
    End Function

    ''' <summary>
    ''' Adds a HangMuc heading row whenever an item's HangMuc differs from the previous item's.
    ''' Items therefore need to be ordered by HangMuc, or the same heading appears more than once.
    ''' </summary>
    Function ExportDGDT(ByVal DGT As IEnumerable(Of DinhMuc), ByVal sheetname As String, ByVal wsXDM As Excel.Worksheet, ByVal wb As Excel.Workbook, Optional ByVal vl As Boolean = True) As Excel.Worksheet
        Dim ws As Worksheet = GetWS(wb, sheetname, wsXDM)
        If ws Is Nothing Then Return ws
        ws.Name = sheetname

        Dim CurrentRow = 6

        Dim count = 1
        Dim bSua = True
        Dim hinhmucOld As String = ""

        For Each d In DGT
            If d.HangMuc <> hinhmucOld Then
                ws.Rows(CurrentRow).Insert()
                ws.Rows(CurrentRow).VerticalAlignment = XlVAlign.xlVAlignTop
                ws.Cells(CurrentRow, 3).Value2 = d.HangMuc
                ws.Cells(CurrentRow, 3).Font.Bold = True
                hinhmucOld = d.HangMuc
                CurrentRow = CurrentRow + 1
            End If

            ' Insert row
            ws.Rows(CurrentRow).Insert()
            ws.Rows(CurrentRow).VerticalAlignment = XlVAlign.xlVAlignTop

            ws.Cells(CurrentRow, 1).Value2 = count
            ws.Cells(CurrentRow, 2).Value2 = d.MaHieu
            ws.Cells(CurrentRow, 3).Value2 = d.TenCongViec
            ws.Cells(CurrentRow, 4).Value2 = d.DonVi

            ' The quantity links to the item's Address cell and the unit price links to its
            ' DGAddress cell.
            ws.Cells(CurrentRow, 5).Value2 = "=" & d.Address 'Khoi luong
            ws.Cells(CurrentRow, 5).NumberFormat = KLNumberFormat

            ws.Cells(CurrentRow, 6).Value2 = "=" & d.DGAddress 'Don gia
            ws.Cells(CurrentRow, 6).NumberFormat = MoneyNumberFormat


            ws.Cells(CurrentRow, 7).Value2 = "=RC[-2]*RC[-1]" 'Thanh tien
            ws.Cells(CurrentRow, 7).NumberFormat = MoneyNumberFormat
            CurrentRow += 1
            count += 1


            ' Each DienGiai line gets its own wrapped row in column C. These rows are not numbered
            ' and leave column G empty, so they add nothing to the total.
            If Not (d.DienGiai Is Nothing OrElse d.DienGiai.Count <= 0) Then
                For Each s As String In d.DienGiai
                    ' Insert row
                    ws.Rows(CurrentRow).Insert()
                    ws.Cells(CurrentRow, 3).Value2 = s
                    ws.Cells(CurrentRow, 3).WrapText = True
                    CurrentRow += 1
                Next
            End If

        Next

        ' Inserting at the current row keeps pushing the trailing template row down. Deleting it
        ' pulls the next row up into CurrentRow, which then holds the total.
        ws.Rows(CurrentRow).Delete(XlDeleteShiftDirection.xlShiftUp)

        ws.Cells(CurrentRow, 7).Font.Bold = True
        ' The sum also covers heading and description rows. For example, one heading, two items
        ' and one description each span rows 6 to 10, so CurrentRow is 11 and the formula is
        ' R[-5]C:R[-1]C.
        ws.Cells(CurrentRow, 7).Value2 = "=SUM(R[-" & (CurrentRow - 6) & "]C:R[-1]C)"

        ws.Calculate()

        ws.Cells(CurrentRow + 1, 1).Value2 = "=IF(ROUND(" & ws.Cells(CurrentRow, 7).Address & ",0)=ROUND(" & ws.Cells(CurrentRow, 7).Value2 & ",0),""Bằng chữ: " & NumberToText(ws.Cells(CurrentRow, 7).Value2, True) & """,""Bằng  chữ: .../."")"
        ws.Range(ws.Cells(6, 1), ws.Cells(CurrentRow - 1, 6)).Font.Bold = False
        ws.Range(ws.Cells(6, 1), ws.Cells(CurrentRow, 6)).VerticalAlignment = XlVAlign.xlVAlignTop

        ws.Range(ws.Cells(6, 1), ws.Cells(CurrentRow, 6)).VerticalAlignment = XlVAlign.xlVAlignTop
        ws.Range(ws.Cells(6, 3), ws.Cells(CurrentRow, 3)).HorizontalAlignment = XlHAlign.xlHAlignLeft
        ws.Range(ws.Cells(6, 5), ws.Cells(CurrentRow, 7)).HorizontalAlignment = XlHAlign.xlHAlignRight
        ws.Range(ws.Cells(6, 5), ws.Cells(CurrentRow, 7)).Font.Bold = False

        ' Bold is set again here because the previous range reset cleared it on the total cell.
        ws.Cells(CurrentRow, 7).Font.Bold = True

        ' AutoFit grows the row heights so wrapped description text stays visible.
        ws.Range(ws.Cells(5, 1), ws.Cells(CurrentRow, 7)).Rows.AutoFit()
        BorderAll(ws.Range(ws.Cells(5, 1), ws.Cells(CurrentRow, 7)))

        Return ws
    End Function

    Function ExportGTCP(ByVal DGT As IEnumerable(Of DinhMuc), ByVal sheetname As String, ByVal wsXDM As Excel.Worksheet, ByVal wb As Excel.Workbook, Optional ByVal vl As Boolean = True) As Excel.Worksheet
        Dim ws As Worksheet = GetWS(wb, sheetname, wsXDM)
        If ws Is Nothing Then Return ws
        ws.Name = sheetname
        Dim CurrentRow = 6

        Dim count = 1
        Dim bSua = True
        Dim hinhmucOld As String = ""
        For Each d In DGT
            ' Insert row
            ws.Rows(CurrentRow).Insert()
            ws.Rows(CurrentRow).VerticalAlignment = XlVAlign.xlVAlignTop
            ws.Cells(CurrentRow, 1).Value2 = count
            ws.Cells(CurrentRow, 2).Value2 = d.MaHieu
            ws.Cells(CurrentRow, 3).Value2 = d.TenCongViec
            ws.Cells(CurrentRow, 4).Value2 = d.DonVi

            ws.Cells(CurrentRow, 5).Value2 = "=" & d.DGVLAddress 'Vat lieu
            ws.Cells(CurrentRow, 5).NumberFormat = MoneyNumberFormat

            ws.Cells(CurrentRow, 6).Value2 = "=" & d.DGNCAddress 'Nhan cong
            ws.Cells(CurrentRow, 6).NumberFormat = MoneyNumberFormat

            ws.Cells(CurrentRow, 7).Value2 = "=" & d.DGMAddress 'May thi cong
            ws.Cells(CurrentRow, 7).NumberFormat = MoneyNumberFormat

            ' From column H, RC[-2]+RC[-3] adds columns F and E, which are the labour and material
            ' costs.
            ws.Cells(CurrentRow, 8).Value2 = "=RC[-2]+RC[-3]" 'VLNC
            ws.Cells(CurrentRow, 8).NumberFormat = MoneyNumberFormat

            ws.Cells(CurrentRow, 9).Value2 = "=" & d.ThanhTienAddress 'Thanh tien
            ws.Cells(CurrentRow, 9).NumberFormat = MoneyNumberFormat
            count += 1
            CurrentRow += 1
        Next

        ' This works the same way as in ExportDGDT: removing the trailing template row leaves
        ' CurrentRow as the total row without a decrement.
        ws.Rows(CurrentRow).Delete(XlDeleteShiftDirection.xlShiftUp)

        ws.Cells(CurrentRow, 7).Value2 = "=SUM(R[-" & (CurrentRow - 6) & "]C:R[-1]C)"
        ws.Cells(CurrentRow, 8).Value2 = "=SUM(R[-" & (CurrentRow - 6) & "]C:R[-1]C)"
        ws.Cells(CurrentRow, 9).Value2 = "=SUM(R[-" & (CurrentRow - 6) & "]C:R[-1]C)"
        ws.Cells(CurrentRow, 5).Value2 = "=SUM(R[-" & (CurrentRow - 6) & "]C:R[-1]C)"
        ws.Cells(CurrentRow, 6).Value2 = "=SUM(R[-" & (CurrentRow - 6) & "]C:R[-1]C)"

        ws.Calculate()

        ws.Cells(CurrentRow + 1, 1).Value2 = "=IF(ROUND(" & ws.Cells(CurrentRow, 9).Address & ",0)=ROUND(" & ws.Cells(CurrentRow, 9).Value2 & ",0),""Bằng chữ: " & NumberToText(ws.Cells(CurrentRow, 9).Value2, True) & """,""Bằng  chữ: .../."")"
        ws.Range(ws.Cells(6, 1), ws.Cells(CurrentRow - 1, 9)).Font.Bold = False
        ws.Range(ws.Cells(6, 1), ws.Cells(CurrentRow, 9)).VerticalAlignment = XlVAlign.xlVAlignTop

        ws.Range(ws.Cells(6, 1), ws.Cells(CurrentRow, 9)).VerticalAlignment = XlVAlign.xlVAlignTop
        ws.Range(ws.Cells(6, 3), ws.Cells(CurrentRow, 3)).HorizontalAlignment = XlHAlign.xlHAlignLeft
        ws.Range(ws.Cells(6, 5), ws.Cells(CurrentRow, 9)).HorizontalAlignment = XlHAlign.xlHAlignRight
        ws.Range(ws.Cells(6, 5), ws.Cells(CurrentRow, 9)).Font.Bold = False

        ' The format and bold for the total row are applied last, because the range resets above
        ' cleared bold across columns E to I.
        ws.Range(ws.Cells(CurrentRow, 5), ws.Cells(CurrentRow, 9)).NumberFormat = MoneyNumberFormat
        ws.Range(ws.Cells(CurrentRow, 5), ws.Cells(CurrentRow, 9)).Font.Bold = True
        BorderAll(ws.Range(ws.Cells(5, 1), ws.Cells(CurrentRow, 9)))

        Return ws
    End Function
End Module
End Namespace
