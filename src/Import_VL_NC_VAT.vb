' Loads a fixed block of one Excel sheet into the DataVL grid and three percentage text boxes, and
' writes edits back to the same workbook on save. Every read and write starts its own Excel
' instance, opens the workbook at excelFilePath, works on the sheet named by sheetName, and closes
' and releases Excel in a Finally block, so no workbook stays open between calls. On load the grid
' is filled first and the text boxes second. On save, grid column 3 goes to column E and the three
' percentages go to E30:E32. Closing the form runs dong_excel in FormClosing before
' Estimate_Main.chi_tiet_khoi_luong in FormClosed.
Imports Excel = Microsoft.Office.Interop.Excel
Imports System.Runtime.InteropServices


Public Class Import_VL_NC_VAT

    ''' <summary>
    ''' Every method here reads or writes this sheet. SaveValueToExcelCell takes its own sheetName
    ''' parameter, which hides this field inside that method.
    ''' </summary>
    Dim sheetName As String = "In_VL_NC"

    Private Sub Import_VL_NC_VAT_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ' Each loader catches its own errors and shows a message, so a failure while filling
            ' the grid does not stop the text boxes from loading.
            LoadDataFromExcel()
            LoadDataFromExcel_to_textbox()
        Catch ex As Exception
            MessageBox.Show("Không thể đọc dữ liệu" & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        Try
            ' If the price save throws, for example on a blank or non-numeric cell, the
            ' percentages are not written and control goes to the Catch.
            SavePricesToExcel()

            Save_text_ToExcel()
        Catch ex As Exception
            MessageBox.Show("Không thể lưu dữ liệu." & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End Try

        ' The form closes only after a save that succeeded, and closing triggers the refresh in
        ' FormClosed.
        Me.Close()
    End Sub
    Private Sub LoadDataFromExcel()
        If Not IO.File.Exists(excelFilePath) Then
            MessageBox.Show("Không thể đọc dữ liệu", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        Dim excelApp As Excel.Application = Nothing
        Dim workbook As Excel.Workbook = Nothing
        Dim worksheet As Excel.Worksheet = Nothing

        Try
            excelApp = New Excel.Application()
            workbook = excelApp.Workbooks.Open(excelFilePath)
            worksheet = workbook.Sheets(sheetName)

            DataVL.Rows.Clear()

            ' The "#,###" format groups thousands, so 1234567 shows as 1,234,567 and 0 shows as a
            ' blank cell; text values are shown unchanged.
            DataVL.Columns(0).DefaultCellStyle.Format = "#,###"
            DataVL.Columns(1).DefaultCellStyle.Format = "#,###"
            DataVL.Columns(2).DefaultCellStyle.Format = "#,###"
            DataVL.Columns(3).DefaultCellStyle.Format = "#,###"


            ' Sheet rows 5 to 29 give 25 grid rows, and a grid row index equals its sheet row
            ' minus 5; SavePricesToExcel and SaveDataToExcel both rely on this mapping.
            Dim startRow As Integer = 5
            Dim endRow As Integer = 29


            For row As Integer = startRow To endRow
                ' Column B is skipped, so grid columns 0 to 3 hold sheet columns A, C, D and E.
                Dim col1 = worksheet.Cells(row, 1).Value
                Dim col2 = worksheet.Cells(row, 3).Value
                Dim col3 = worksheet.Cells(row, 4).Value
                Dim col4 = worksheet.Cells(row, 5).Value


                DataVL.Rows.Add(col1, col2, col3, col4)
            Next
        Catch ex As Exception
            MessageBox.Show("Không thể đọc dữ liệu " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If workbook IsNot Nothing Then workbook.Close()
            If excelApp IsNot Nothing Then excelApp.Quit()
            ' Release COM objects
            ReleaseObject(worksheet)
            ReleaseObject(workbook)
            ReleaseObject(excelApp)
        End Try
    End Sub
    Private Sub SavePricesToExcel()
        Dim dataList As New List(Of Decimal)
        ' The loop starts at grid row 1, so the first loaded row (sheet row 5) is never written
        ' back. With start row 6 passed below, grid row i lands in E(5+i); for example, i = 1 goes
        ' to E6.
        For i As Integer = 1 To DataVL.Rows.Count - 1
            Dim data = Convert.ToString(DataVL.Rows(i).Cells(3).Value)
            ' A blank cell becomes an empty string, which CDec cannot convert. It throws and
            ' aborts the whole save.
            dataList.Add(CDec(data))
        Next
        SaveListToExcelColumn(dataList, excelFilePath, sheetName, "E", 6)
    End Sub
    ''' <summary>
    ''' Writes all four grid columns back to A, C, D and E of rows 5 to 29, so the grid needs at
    ''' least 25 rows or indexing fails. Errors are shown here and not passed on, so a caller cannot
    ''' tell whether the save worked.
    ''' </summary>
    Private Sub SaveDataToExcel()

        Dim excelApp As Excel.Application = Nothing
        Dim workbook As Excel.Workbook = Nothing
        Dim worksheet As Excel.Worksheet = Nothing

        Try
            excelApp = New Excel.Application()
            workbook = excelApp.Workbooks.Open(excelFilePath)
            worksheet = workbook.Sheets(sheetName)

            Dim startRow As Integer = 5
            Dim endRow As Integer = 29



            For row As Integer = startRow To endRow
                worksheet.Cells(row, 1).Value = DataVL.Rows(row - 5).Cells(0).Value
                worksheet.Cells(row, 3).Value = DataVL.Rows(row - 5).Cells(1).Value
                worksheet.Cells(row, 4).Value = DataVL.Rows(row - 5).Cells(2).Value
                worksheet.Cells(row, 5).Value = DataVL.Rows(row - 5).Cells(3).Value

            Next

            workbook.Save()

        Catch ex As Exception
            MessageBox.Show("Không thể lưu File." & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If worksheet IsNot Nothing Then ReleaseObject(worksheet)
            If workbook IsNot Nothing Then
                workbook.Close(True)
                ReleaseObject(workbook)
            End If
            If excelApp IsNot Nothing Then
                excelApp.Quit()
                ReleaseObject(excelApp)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Writes one value to the cell named by joining the column letter and the row, so "E" and 30
    ''' give E30, then saves. Any failure is rethrown as a new Exception that carries the original
    ''' message.
    ''' </summary>
    Sub SaveValueToExcelCell(data As Decimal, filePath As String, sheetName As String, startColumnLetter As String, startRow As Integer)
        Dim excelApp As New Excel.Application()
        Dim workbook As Excel.Workbook = Nothing
        Dim worksheet As Excel.Worksheet = Nothing

        Try
            ' Mở file Excel
            workbook = excelApp.Workbooks.Open(filePath)
            worksheet = workbook.Sheets(sheetName)

            worksheet.Range(startColumnLetter & startRow).Value = data

            ' Lưu workbook
            workbook.Save()

        Catch ex As Exception
            Throw New Exception("Error opening or saving Excel file: " & ex.Message)
        Finally
            ' Đóng workbook và ứng dụng Excel
            If workbook IsNot Nothing Then workbook.Close()
            If worksheet IsNot Nothing Then ReleaseObject(worksheet)
            If workbook IsNot Nothing Then
                workbook.Close(True)
                ReleaseObject(workbook)
            End If
            If excelApp IsNot Nothing Then
                excelApp.Quit()
                ReleaseObject(excelApp)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Colours heading rows, those whose NoiDung text contains the given phrase, green and all
    ''' other rows white. If the cell value is Nothing, ToString throws and the empty Catch leaves
    ''' that row's colour unchanged.
    ''' </summary>
    Private Sub DataVL_RowPrePaint(sender As Object, e As DataGridViewRowPrePaintEventArgs) Handles DataVL.RowPrePaint
        Try
            Dim row = DataVL.Rows(e.RowIndex)

            Dim noiDung As String = DataVL("NoiDung", e.RowIndex).Value.ToString()


            If noiDung.Contains("Loại vật liệu, công việc") Then
                row.DefaultCellStyle.BackColor = Color.Green
            Else
                row.DefaultCellStyle.BackColor = Color.White
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The sheet stores fractions and the boxes show percents, so 0.1 in E30 appears as 10.
    ''' Save_text_ToExcel divides by 100 to reverse this.
    ''' </summary>
    Private Sub LoadDataFromExcel_to_textbox()
        If Not IO.File.Exists(excelFilePath) Then
            MessageBox.Show("Không thể đọc dữ liệu", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        Dim excelApp As Excel.Application = Nothing
        Dim workbook As Excel.Workbook = Nothing
        Dim worksheet As Excel.Worksheet = Nothing

        Try
            excelApp = New Excel.Application()
            workbook = excelApp.Workbooks.Open(excelFilePath)
            worksheet = workbook.Sheets(sheetName)

            ud_cp_dan_tiep.Text = worksheet.Cells(30, 5).Value * 100
            ud_loi_nhuan.Text = worksheet.Cells(31, 5).Value * 100
            ud_vat.Text = worksheet.Cells(32, 5).Value * 100
        Catch ex As Exception
            MessageBox.Show("Không thể đọc dữ liệu " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If workbook IsNot Nothing Then workbook.Close()
            If excelApp IsNot Nothing Then excelApp.Quit()
            ' Release COM objects
            ReleaseObject(worksheet)
            ReleaseObject(workbook)
            ReleaseObject(excelApp)
        End Try
    End Sub
    ''' <summary>
    ''' Writes the three text boxes to E30, E31 and E32, the same cells LoadDataFromExcel_to_textbox
    ''' reads. Unlike the loaders, it rethrows errors so that btnSave_Click can report them.
    ''' </summary>
    Private Sub Save_text_ToExcel()
        Dim excelApp As New Excel.Application()
        Dim workbook As Excel.Workbook = Nothing
        Dim worksheet As Excel.Worksheet = Nothing
        Dim row As Integer
        Try
            workbook = excelApp.Workbooks.Open(excelFilePath)
            worksheet = workbook.Sheets(sheetName)

            row = 30
            ' The text is read in the culture it was shown in, so "10.9" (or "10,9") is saved as
            ' 0.109 and non-numeric text is saved as 0.
            worksheet.Range("E" & row).Value = DuToan.TaiFileDinhMuc.CDouble(ud_cp_dan_tiep.Text) / 100
            row = 31
            worksheet.Range("E" & row).Value = DuToan.TaiFileDinhMuc.CDouble(ud_loi_nhuan.Text) / 100
            row = 32
            worksheet.Range("E" & row).Value = DuToan.TaiFileDinhMuc.CDouble(ud_vat.Text) / 100

            ' Save the workbook
            workbook.Save()
        Catch ex As Exception
            Throw New Exception("Error opening or saving Excel file: " & ex.Message)
        Finally
            ' Close(False) discards anything not yet saved, so an error part way through the
            ' writes leaves the workbook as it was last saved.
            If workbook IsNot Nothing Then workbook.Close(False)
            excelApp.Quit()
            ReleaseObject(worksheet)
            ReleaseObject(workbook)
            ReleaseObject(excelApp)
        End Try
    End Sub
    ''' <summary>
    ''' The Up and Down arrow keys step ud_cp_dan_tiep by one, whichever control raised the event.
    ''' </summary>
    Private Sub DomainUpDown1_KeyDown(sender As Object, e As KeyEventArgs)
        If e.KeyCode = Keys.Up Then
            Tang_gia_tri()
        ElseIf e.KeyCode = Keys.Down Then
            Giam_gia_tri()
        End If
    End Sub
    Private Sub DomainUpDown1_KeyUp(sender As Object, e As KeyEventArgs)
    End Sub
    Private Sub Tang_gia_tri()
        ' Convert.ToInt32 throws on text that is not a whole number, such as 10.5, and nothing on
        ' this path catches it.
        Dim Value As Integer = Convert.ToInt32(ud_cp_dan_tiep.Text)
        ud_cp_dan_tiep.Text = (Value + 1).ToString
    End Sub
    Private Sub Giam_gia_tri()
        Dim Value As Integer = Convert.ToInt32(ud_cp_dan_tiep.Text)
        ' Math.Max keeps the value at zero or above, so 0 stays 0.
        ud_cp_dan_tiep.Text = Math.Max(0, Value - 1).ToString
    End Sub
    ''' <summary>
    ''' FormClosing runs before FormClosed, so dong_excel runs with this form's sheet before
    ''' chi_tiet_khoi_luong. Both run on every close, whether or not a save happened.
    ''' </summary>
    Private Sub Import_VL_NC_VAT_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        dong_excel(sheetName)
    End Sub
    Private Sub Import_VL_NC_VAT_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        Estimate_Main.chi_tiet_khoi_luong()
    End Sub

End Class
