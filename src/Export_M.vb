' Loads a fixed block of rows from one worksheet of the workbook at excelFilePath into the grid
' when the form opens, and shows the total in a text box. The grid can then be copied or exported.
' Load, export and close all work on the same grid, EX_DataVL. Excel objects opened during loading
' are closed and released in Finally whether or not reading succeeded. Closing the form passes the
' same sheet name to dong_excel.
Imports System.IO
Public Class Export_M
    ''' <summary>
    ''' Used both to pick the worksheet when loading and as the argument to dong_excel on close, so
    ''' changing it affects both.
    ''' </summary>
    Dim sheetName As String = "Out_KL_VL_NC_M"
    Private Sub Export_VL_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            LoadDataFromExcel()

        Catch ex As Exception
            MessageBox.Show("Không thể đọc dữ liệu" + ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub LoadDataFromExcel()
        ' A missing file returns before Excel starts, so the grid keeps whatever rows it already
        ' had and nothing needs releasing.
        If Not (File.Exists(excelFilePath)) Then MessageBox.Show("Không thể đọc dữ liệu", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error) : Exit Sub
        Dim xlApp As Microsoft.Office.Interop.Excel.Application = Nothing
        Dim xlWorkBook As Microsoft.Office.Interop.Excel.Workbook = Nothing
        Dim xlWorkSheet As Microsoft.Office.Interop.Excel.Worksheet = Nothing

        Try
            xlApp = New Microsoft.Office.Interop.Excel.Application
            xlWorkBook = xlApp.Workbooks.Open(excelFilePath)
            ' An unknown sheet name throws into the Catch, and Finally still closes the opened
            ' workbook.
            xlWorkSheet = xlWorkBook.Sheets(sheetName)

            ' Clear existing data
            EX_DataVL.Rows.Clear()

            ' "#,###" shows 1234567 as 1,234,567 and shows a numeric zero as blank; text cells
            ' display unchanged.
            EX_DataVL.Columns(0).DefaultCellStyle.Format = "#,###"
            EX_DataVL.Columns(1).DefaultCellStyle.Format = "#,###"
            EX_DataVL.Columns(2).DefaultCellStyle.Format = "#,###"
            EX_DataVL.Columns(3).DefaultCellStyle.Format = "#,###"
            EX_DataVL.Columns(4).DefaultCellStyle.Format = "#,###"
            EX_DataVL.Columns(5).DefaultCellStyle.Format = "#,###"
            Dim i As Integer
            Dim vl As Decimal

            ' Rows 44 through 57 inclusive give 14 grid rows. Sheet column 2 is skipped.
            For i = 44 To 57
                Dim STT As Object = xlWorkSheet.Cells(i, 1).Value
                Dim NoiDung As Object = xlWorkSheet.Cells(i, 3).Value
                Dim DonVi As Object = xlWorkSheet.Cells(i, 4).Value
                Dim dongia As Object = xlWorkSheet.Cells(i, 5).Value
                Dim KhoiLuong As Object = xlWorkSheet.Cells(i, 6).Value
                Dim ThanhTien As Object = xlWorkSheet.Cells(i, 7).Value
                ' Argument order must match the grid's column order.
                EX_DataVL.Rows.Add(STT, NoiDung, DonVi, dongia, KhoiLuong, ThanhTien)
            Next
            ' The total sits in column 7 of row 58, just under the block. An empty cell becomes 0,
            ' which "#,##0" prints as 0. Text that is not a number throws into the Catch.
            vl = xlWorkSheet.Cells(58, 7).Value
            txt_tong_vl_cong_trinh.Text = ("Tổng chi phí Máy công trình là: " & vl.ToString("#,##0") & " VNĐ")

        Catch ex As Exception
            MessageBox.Show("Không thể đọc dữ liệu " + ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' Close Excel workbook
            If xlWorkBook IsNot Nothing Then xlWorkBook.Close()
            If xlApp IsNot Nothing Then xlApp.Quit()
            ' Release COM objects to avoid memory leaks
            If xlWorkSheet IsNot Nothing Then ReleaseObject(xlWorkSheet)
            If xlWorkBook IsNot Nothing Then ReleaseObject(xlWorkBook)
            If xlApp IsNot Nothing Then ReleaseObject(xlApp)
        End Try

    End Sub
    Private Sub EX_DataVL_RowPrePaint(sender As Object, e As DataGridViewRowPrePaintEventArgs) Handles EX_DataVL.RowPrePaint
        Try
            ' A row whose STT cell text contains "STT" is painted green and every other row white.
            ' An empty cell makes ToString throw; the Catch swallows it, so that row keeps its
            ' previous colour.
            Dim row = EX_DataVL.Rows(e.RowIndex)
            Dim mycolumn = "STT"
            Dim mapping As String = EX_DataVL(mycolumn, e.RowIndex).Value.ToString()
            If mapping.Contains("STT") Then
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
            ' Any failure here falls through to the second export routine, and an error is shown
            ' only if that one fails too.
            xuat_excel_mau_ghi_de(EX_DataVL, 5, 1, 4)
        Catch ex As Exception

            Try
                xuat_excel_est(EX_DataVL)
            Catch ex2 As Exception
                MessageBox.Show("Không thể xuất dữ liệu." + ex2.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End Try

    End Sub

    Private Sub btn_close_Click(sender As Object, e As EventArgs) Handles btn_close.Click
        Me.Close()
    End Sub

    Private Sub Export_VL_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' Runs on every close, including the close from btn_close.
        dong_excel(sheetName)
    End Sub

End Class
