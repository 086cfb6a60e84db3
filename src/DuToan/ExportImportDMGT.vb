' Moves norm and price data between the program and Excel workbooks. ExportDMGT starts Excel,
' builds a workbook from the DMGT template, writes either the norm list to the DinhMuc sheet or
' the price list to the GiaThang sheet, hides the other sheet and leaves Excel visible for the
' user. ImportDMGT opens an existing workbook out of sight, copies its data block from A6 onward
' through the clipboard as tab-separated text, and saves that text under Data, in the layout that
' TaiFile and TaiFileGiaThang split on. Both methods change Excel's separator and display settings
' first and put them back at the end.
Imports Excel = Microsoft.Office.Interop.Excel
Imports Estimate.Files

Namespace DuToan
Module ExportImportDMGT
    ''' <summary>
    ''' Copied from Defs when the module is first used; ExportDMGT later refreshes Defs and these
    ''' copies together from Excel's decimal separator.
    ''' </summary>
    Public MoneyNumberFormat As String = Defs.MoneyNumberFormat
    Public DMNumberFormat As String = Defs.DMNumberFormat
    Public KLNumberFormat As String = Defs.KLNumberFormat
    Public Sub ExportDMGT(DKL As List(Of DinhMuc), DGT As List(Of DinhMuc), file As LoaiFile, fm As DuToanFrm)
        Dim wb As Excel.Workbook = Nothing
        Dim app = StartExcel(wb)

        ' Startup Excel
        fm.bgWorker.ReportProgress(0)
        ' Progress 0 is reported before this check, so the form sees a start even when Excel could
        ' not be started.
        If app Is Nothing Then
            Exit Sub
        End If

        app.ScreenUpdating = True
        app.DisplayAlerts = True

        ' Formats follow Excel's decimal separator: with "," the money format becomes 0,##0
        ' instead of 0.##0. They are stored in Defs so that shared setting matches the module
        ' copies below.
        Defs.MoneyNumberFormat = If(app.DecimalSeparator = ",", "0,##0", "0.##0")
        Defs.DMNumberFormat = If(app.DecimalSeparator = ",", "#.##0,00###", "#,##0.00###")
        Defs.KLNumberFormat = If(app.DecimalSeparator = ",", "0,00###", "0.00###")

        MoneyNumberFormat = Defs.MoneyNumberFormat
        DMNumberFormat = Defs.DMNumberFormat
        KLNumberFormat = Defs.KLNumberFormat

        ' Kept so the user's separator setting can be restored after the export.
        Dim ns = app.UseSystemSeparators

        app.UseSystemSeparators = False
        Debug.Print("Export: MoneyNumberFormat=" & MoneyNumberFormat)

        ' Wordbook
        If (wb Is Nothing) Then
            ' When startup gave no workbook, a new one is made from the template in Data beside
            ' the assembly; the code below expects its DinhMuc and GiaThang sheets.
            wb = app.Workbooks.Add(System.IO.Path.Combine(Files.AssemblyDirectory, "Data\ESPro.DMGT.xltx"))
        End If

        app.ScreenUpdating = False
        app.DisplayAlerts = False
        app.Visible = False
        ' Manual calculation stops Excel from recalculating after every cell write; switching back
        ' to automatic at the end recalculates once.
        app.Calculation = Excel.XlCalculation.xlCalculationManual

        app.ActiveWindow.Activate()

        ' Only the list for the chosen file kind is written, DGT for a price file and DKL
        ' otherwise, and the template sheet that is not used is hidden.
        If file = LoaiFile.GiaThangMau Then
            Dim ws = XuatSheetKLDauVao.ExportKLDauVao(DGT, "GiaThang", Nothing, wb, True)

            ws = GetWS(wb, "DinhMuc", Nothing)
            ws.Visible = Excel.XlSheetVisibility.xlSheetHidden
        Else
            Dim ws = GetWS(wb, "DinhMuc", Nothing)
            If ws Is Nothing Then Exit Sub

            Dim row = 6
            Dim stt = 1
            For Each dm In DKL
                ' Progress is the item's position as a percentage, taken before it is written:
                ' index 2 of 8 reports 25, and the last item 87.5, which becomes 88 when passed as
                ' an Integer.
                fm.bgWorker.ReportProgress(100 * (DKL.IndexOf(dm) / DKL.Count))
                ws.Rows(row).VerticalAlignment = Excel.XlVAlign.xlVAlignTop
                ' A parent row holds the running number in column 1, the code in column 2, the
                ' bold italic name in column 4 and the unit in column 5; after import TaiFile
                ' reads these as fields 0, 1, 3 and 4.
                ws.Cells(row, 1).Value2 = stt
                ws.Cells(row, 2).Value2 = dm.MaHieu
                ws.Cells(row, 4).Value2 = dm.TenCongViec
                ws.Cells(row, 4).Font.Bold = True
                ws.Cells(row, 4).Font.Italic = True
                ws.Cells(row, 5).Value2 = dm.DonVi

                row += 1
                If dm.VLNCM IsNot Nothing Then
                    For Each d In dm.VLNCM
                        ' Component rows leave columns 1 and 2 empty and fill columns 3 to 8,
                        ' which become fields 2 to 7 on import; TaiFile reads code, name, unit,
                        ' norm and factor and does not read the unit price in field 6.
                        ws.Cells(row, 3).Value2 = d.MaHieu
                        ws.Cells(row, 4).Value2 = d.TenCongViec
                        ws.Cells(row, 5).Value2 = d.DonVi
                        ws.Cells(row, 6).Value2 = d.DM
                        ws.Cells(row, 6).NumberFormat = DMNumberFormat
                        ws.Cells(row, 7).Value2 = d.DonGia
                        ws.Cells(row, 8).Value2 = d.HeSo
                        row += 1
                    Next
                End If

                stt += 1
            Next
            ' After the loop row points one past the last written row; stepping back makes the
            ' formatted ranges end on the last data row.
            row -= 1
            ws.Range(ws.Cells(4, 1), ws.Cells(row, 8)).Style.WrapText = True
            ws.Range(ws.Cells(6, 1), ws.Cells(row, 8)).VerticalAlignment = Excel.XlVAlign.xlVAlignTop
            ' Borders start at row 5, one row above the first data row.
            BorderAll(ws.Range(ws.Cells(5, 1), ws.Cells(row, 8)))

            ws = GetWS(wb, "GiaThang", Nothing)
            ws.Visible = Excel.XlSheetVisibility.xlSheetHidden
        End If

        app.Calculation = Excel.XlCalculation.xlCalculationAutomatic
        app.UseSystemSeparators = ns
        app.ScreenUpdating = True
        app.DisplayAlerts = True
        app.Visible = True
    End Sub

    ''' <summary>
    ''' Reads one sheet of an existing workbook and stores its cells as text under Data, named after
    ''' loai; DinhMuc reads the DinhMuc sheet and every other kind reads GiaThang.
    ''' </summary>
    Public Sub ImportDMGT(file_path As String, loai As LoaiFile)
        ' Wordbook
        Dim wb As Excel.Workbook = Nothing
        Dim app = StartExcel(wb)
        If app Is Nothing Then Exit Sub

        ' Passed for the omitted optional argument of SpecialCells in the COM call.
        Dim missing = System.Reflection.Missing.Value

        app.ScreenUpdating = False
        app.DisplayAlerts = False
        app.Visible = False

        Dim ns = app.UseSystemSeparators

        ' Excel ignores custom separators while UseSystemSeparators is True. The original settings
        ' saved here are restored at the end of this method, and Excel is quit, even after a failure.
        app.UseSystemSeparators = False
        Dim deci = app.DecimalSeparator
        Dim theo = app.ThousandsSeparator
        ' Fixed separators keep the copied text the same on any locale: a price shown as 1,250,000
        ' has its commas stripped by TaiFileGiaThang to give 1250000.
        app.ThousandsSeparator = ","
        app.DecimalSeparator = "."
        Debug.Print("Export: MoneyNumberFormat=" & MoneyNumberFormat)

        Try
            If (wb Is Nothing) Then
                wb = app.Workbooks.Open(file_path)
            End If
            If loai = LoaiFile.DinhMuc Then
                Dim ws As Excel.Worksheet = GetWS(wb, LoaiFile.DinhMuc.ToString, Nothing)
                If ws IsNot Nothing Then
                    ' The last cell is the bottom-right corner of the sheet's used area, so A6 to
                    ' it covers every data row and column.
                    Dim lastRow As Excel.Range = ws.Cells.SpecialCells(Excel.XlCellType.xlCellTypeLastCell, missing)
                    Dim startCell = ws.Range("A6")
                    Debug.Print(startCell.Row & " col=" & startCell.Column & " last: " & lastRow.Row & "/" & lastRow.Column)

                    Dim str1 As Excel.Range = ws.Range(startCell, lastRow)
                    ' Excel puts a copied range on the clipboard as text with cells separated by
                    ' tabs and rows by line breaks, which is the layout the readers split on.
                    str1.Copy()

                    Dim s = Clipboard.GetText()
                    ' For DinhMuc this is Data\DinhMuc.txt, the same file SaveFileDM writes.
                    Dim file = IO.Path.Combine(Files.AssemblyDirectory, "Data", loai.ToString + ".txt")

                    System.IO.File.WriteAllText(file, s)
                End If
            Else
                Dim ws As Excel.Worksheet = GetWS(wb, "GiaThang", Nothing)
                If ws IsNot Nothing Then
                    Dim lastRow As Excel.Range = ws.Cells.SpecialCells(Excel.XlCellType.xlCellTypeLastCell, missing)
                    Dim startCell = ws.Range("A6")

                    Dim str1 As Excel.Range = ws.Range(startCell, lastRow)
                    str1.Copy()

                    Dim s = Clipboard.GetText()
                    ' The name comes from loai, so a GiaThangMau import lands on
                    ' Data\GiaThangMau.txt, the file SaveFileGiaThang writes.
                    Dim file = IO.Path.Combine(Files.AssemblyDirectory, "Data", loai.ToString + ".txt")

                    System.IO.File.WriteAllText(file, s)
                End If
            End If
            ' Closed without saving, since the workbook is only read.
            wb.Close(False)

        Finally
            app.DecimalSeparator = deci
            app.ThousandsSeparator = theo
            app.UseSystemSeparators = ns
            app.ScreenUpdating = True
            app.DisplayAlerts = True
            app.Quit()
        End Try
    End Sub

End Module
End Namespace
