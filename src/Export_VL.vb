' When the form loads, it opens the workbook at excelFilePath in a new Excel instance, copies rows
' 5 to 39 of one fixed sheet into the EX_DataVL grid, and shows the sheet's total in a text box.
' Excel is opened and released within that single load call. The grid then feeds the copy and
' export buttons, and row painting colours the rows. The sheetName field is read both at load and
' on closing.
Imports System.Runtime.InteropServices
Imports Excel = Microsoft.Office.Interop.Excel

Public Class Export_VL
    Private sheetName As String = "Out_KL_VL_NC_M"
    Private Sub Export_VL_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            LoadDataFromExcel()
        Catch ex As Exception
            MessageBox.Show("Không thể đọc dữ liệu" & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    Private Sub LoadDataFromExcel()
        ' A missing file shows the error and returns before Excel is started, leaving the grid
        ' untouched.
        If Not IO.File.Exists(excelFilePath) Then
            MessageBox.Show("Không thể đọc dữ liệu", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        Dim excelApp As Excel.Application = Nothing
        Dim xlWorkBook As Excel.Workbook = Nothing
        Dim xlWorkSheet As Excel.Worksheet = Nothing

        Try
            excelApp = New Excel.Application()
            xlWorkBook = excelApp.Workbooks.Open(excelFilePath)
            xlWorkSheet = xlWorkBook.Sheets(sheetName)

            ' Clearing first means the grid holds only this sheet's rows.
            EX_DataVL.Rows.Clear() 'xoa cac du lieu trong datagridview
            ' The format applies only to numeric values, so text cells show unchanged; 1234567
            ' shows as 1,234,567, and 0 shows blank because "#,###" has no required digit.
            EX_DataVL.Columns(0).DefaultCellStyle.Format = "#,###"
            EX_DataVL.Columns(1).DefaultCellStyle.Format = "#,###"
            EX_DataVL.Columns(2).DefaultCellStyle.Format = "#,###"
            EX_DataVL.Columns(3).DefaultCellStyle.Format = "#,###"
            EX_DataVL.Columns(4).DefaultCellStyle.Format = "#,###"
            EX_DataVL.Columns(5).DefaultCellStyle.Format = "#,###"
            ' Rows 5 to 39 inclusive give 35 grid rows. Sheet column 2 is skipped, so sheet
            ' columns 1 and 3 to 7 map to grid columns 0 to 5.
            For row As Integer = 5 To 39
                Dim sttVal As Object = xlWorkSheet.Cells(row, 1).Value
                Dim noidungVal As Object = xlWorkSheet.Cells(row, 3).Value
                Dim donviVal As Object = xlWorkSheet.Cells(row, 4).Value
                Dim dongiaVal As Object = xlWorkSheet.Cells(row, 5).Value
                Dim khoiluongVal As Object = xlWorkSheet.Cells(row, 6).Value
                Dim thanhtienVal As Object = xlWorkSheet.Cells(row, 7).Value

                EX_DataVL.Rows.Add(sttVal, noidungVal, donviVal, dongiaVal, khoiluongVal, thanhtienVal)
            Next

            ' The total sits in row 40, column 7, directly below the last row read. An empty cell
            ' gives 0, which "#,##0" renders as 0; a text value throws and is caught below.
            Dim TTvl As Decimal = xlWorkSheet.Cells(40, 7).Value
            txt_tong_vl_cong_trinh.Text = "Tổng chi phí vật liệu cho công trình là: " & TTvl.ToString("#,##0") & " VNĐ"
        Catch ex As Exception
            MessageBox.Show("Không thể đọc dữ liệu " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' Each step is guarded because an exception can occur before every object exists. The
            ' workbook is closed and Excel quit before the references are released.
            If xlWorkBook IsNot Nothing Then xlWorkBook.Close()
            If excelApp IsNot Nothing Then excelApp.Quit()
            ' Release COM objects
            If xlWorkSheet IsNot Nothing Then ReleaseObject(xlWorkSheet)
            If xlWorkBook IsNot Nothing Then ReleaseObject(xlWorkBook)
            If excelApp IsNot Nothing Then ReleaseObject(excelApp)
        End Try
    End Sub
    Private Sub EX_DataVL_RowPrePaint(sender As Object, e As DataGridViewRowPrePaintEventArgs) Handles EX_DataVL.RowPrePaint
        Try
            ' Rows whose STT text contains "STT" turn green and others white. An empty STT cell
            ' makes ToString throw, and the empty catch leaves that row's colour unchanged.
            Dim row = EX_DataVL.Rows(e.RowIndex)
            Dim sttText As String = EX_DataVL("STT", e.RowIndex).Value.ToString()
            If sttText.Contains("STT") Then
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
            ' If the template export throws, the plain export is tried. Only a failure of that
            ' second export is shown to the user.
            xuat_excel_mau_ghi_de(EX_DataVL, 3, 1, 4)
        Catch ex As Exception
            Try
                xuat_excel_est(EX_DataVL)
            Catch ex2 As Exception
                MessageBox.Show("Không thể xuất dữ liệu." & ex2.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End Try
    End Sub

    Private Sub btn_close_Click(sender As Object, e As EventArgs) Handles btn_close.Click
        Me.Close()
    End Sub

    Private Sub Export_VL_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' This handler runs on every way of closing, including the close button.
        dong_excel(sheetName)
    End Sub
End Class
