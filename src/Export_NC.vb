' This form loads a fixed block of one worksheet from an Excel workbook into a grid through COM
' interop, shows a labor cost total, and offers copy, export and close actions. On load,
' LoadDataFromExcel starts Excel and fills six grid columns from rows 41 to 42. It reads the total
' from row 43, then closes and releases every COM object it created. Export tries
' xuat_excel_mau_ghi_de first and calls xuat_excel_est only if the first call throws. When the
' form closes, the same sheet name is passed to dong_excel.
Imports System.Runtime.InteropServices

Public Class Export_NC
    ''' <summary>
    ''' The loader and the closing handler both use this sheet name, so changing it affects both.
    ''' </summary>
    Dim sheetName As String = "Out_KL_VL_NC_M" ' Sheet dùng để xuất 
    Private Sub Export_VL_Load(sender As Object, e As EventArgs) Handles MyBase.Load


        Try
            LoadDataFromExcel()
        Catch ex As Exception
            MessageBox.Show("Không thể đọc dữ liệu" & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    Private Sub LoadDataFromExcel()
        ' Check if the file exists

        If Not System.IO.File.Exists(excelFilePath) Then
            ' Returning here happens before Excel starts, so the grid and the total label keep
            ' whatever they held before.
            MessageBox.Show("Không thể đọc dữ liệu", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If


        ' These are declared as Nothing outside the Try so that Finally can tell which objects
        ' were actually created when a step fails.
        Dim excelApp As Microsoft.Office.Interop.Excel.Application = Nothing
        Dim excelWorkbook As Microsoft.Office.Interop.Excel.Workbook = Nothing
        Dim excelWorksheet As Microsoft.Office.Interop.Excel.Worksheet = Nothing
        Try

            excelApp = New Microsoft.Office.Interop.Excel.Application

            ' Get the workbook
            excelWorkbook = excelApp.Workbooks.Open(excelFilePath)

            ' Select the worksheet
            excelWorksheet = excelWorkbook.Sheets(sheetName)

            ' Clearing first stops a repeated load from adding duplicate rows.
            EX_DataVL.Rows.Clear()

            ' The "#,###" format only affects numeric values, and it shows zero as an empty cell.
            ' Text values appear unchanged.
            EX_DataVL.Columns(0).DefaultCellStyle.Format = "#,###"
            EX_DataVL.Columns(1).DefaultCellStyle.Format = "#,###"
            EX_DataVL.Columns(2).DefaultCellStyle.Format = "#,###"
            EX_DataVL.Columns(3).DefaultCellStyle.Format = "#,###"
            EX_DataVL.Columns(4).DefaultCellStyle.Format = "#,###"
            EX_DataVL.Columns(5).DefaultCellStyle.Format = "#,###"
            ' Read table data from row 41 to 42
            For rowNumber As Integer = 41 To 42
                ' Excel column 2 is skipped. Columns 1 and 3 to 7 fill grid columns 0 to 5 in
                ' order.
                Dim col1 = excelWorksheet.Cells(rowNumber, 1).Value
                Dim col3 = excelWorksheet.Cells(rowNumber, 3).Value
                Dim col4 = excelWorksheet.Cells(rowNumber, 4).Value
                Dim col5 = excelWorksheet.Cells(rowNumber, 5).Value
                Dim col6 = excelWorksheet.Cells(rowNumber, 6).Value
                Dim col7 = excelWorksheet.Cells(rowNumber, 7).Value


                EX_DataVL.Rows.Add(col1, col3, col4, col5, col6, col7)
            Next
            ' find total
            Dim tong_nhan_cong_cong_trinh As Decimal
            ' CDec turns an empty cell into 0, which "#,##0" prints as 0; a non-numeric cell
            ' throws and leaves the old total text. 1234567 shows as "1,234,567" with en-US
            ' separators.
            tong_nhan_cong_cong_trinh = CDec(excelWorksheet.Cells(43, 7).Value)
            txt_tong_vl_cong_trinh.Text = "Tổng chi phí nhân công công trình là: " & tong_nhan_cong_cong_trinh.ToString("#,##0") & " VNĐ"

        Catch ex As Exception
            MessageBox.Show("Không thể đọc dữ liệu " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' Close the workbook and quit the application
            If excelWorkbook IsNot Nothing Then excelWorkbook.Close()
            ' Excel is quit after the workbook closes. The references are then released in the
            ' order worksheet, workbook, application.
            If excelApp IsNot Nothing Then excelApp.Quit()
            If excelWorksheet IsNot Nothing Then ReleaseObject(excelWorksheet)
            If excelWorkbook IsNot Nothing Then ReleaseObject(excelWorkbook)
            If excelApp IsNot Nothing Then ReleaseObject(excelApp)
        End Try
    End Sub
    ''' <summary>
    ''' If a row's STT value is Nothing, ToString throws. The exception is swallowed and the row
    ''' keeps its previous colour.
    ''' </summary>
    Private Sub EX_DataVL_RowPrePaint(sender As Object, e As DataGridViewRowPrePaintEventArgs) Handles EX_DataVL.RowPrePaint
        Try
            Dim row As DataGridViewRow = EX_DataVL.Rows(e.RowIndex)
            Dim cellValue As String = EX_DataVL("STT", e.RowIndex).Value.ToString

            ' Rows whose STT text contains "STT" are painted green, and all other rows are painted
            ' white.
            If cellValue.Contains("STT") Then
                row.DefaultCellStyle.BackColor = Color.Green
            Else
                row.DefaultCellStyle.BackColor = Color.White

            End If

        Catch ex As Exception

        End Try
    End Sub


    Private Sub btnCopy_Click(sender As Object, e As EventArgs) Handles btnCopy.Click
        copy_excel_est(EX_DataVL)
    End Sub

    Private Sub Btn_Xuat_excel_Click(sender As Object, e As EventArgs) Handles Btn_Xuat_excel.Click
        Try
            ' The fallback export runs only when this call throws, and the user sees only an error
            ' from the fallback.
            xuat_excel_mau_ghi_de(EX_DataVL, 4, 1, 4)
        Catch ex As Exception
            Try
                xuat_excel_est(EX_DataVL)
            Catch ex1 As Exception
                MessageBox.Show("Không thể xuất dữ liệu." & ex1.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End Try
    End Sub

    Private Sub btn_close_Click(sender As Object, e As EventArgs) Handles btn_close.Click
        Me.Close()
    End Sub

    Private Sub Export_VL_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        dong_excel(sheetName)
    End Sub
End Class
