' Loads four rows from a fixed worksheet of the workbook at excelFilePath into the EX_DataVL grid
' when the form opens, and shows the total cost from the row below them in a text box. Excel
' interop objects are created on each load and released in the Finally block whether or not the
' read succeeds. The grid colours rows as they paint, and buttons copy or export its contents. The
' same sheetName is passed to dong_excel when the form closes.
Imports System.Runtime.InteropServices

Public Class Export_Khac
    ''' <summary>
    ''' The worksheet name is shared by the loader and the closing handler, so both work on the same
    ''' sheet.
    ''' </summary>
    Dim sheetName As String = "Out_KL_VL_NC_M"
    Private Sub Export_VL_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            LoadDataFromExcel()
        Catch ex As Exception
            MessageBox.Show("Không thể đọc dữ liệu" & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    Private Sub LoadDataFromExcel()

        If (Not System.IO.File.Exists(excelFilePath)) Then
            MessageBox.Show("Không thể đọc dữ liệu", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Else
            Dim app As Microsoft.Office.Interop.Excel.Application = Nothing
            Dim wb As Microsoft.Office.Interop.Excel.Workbook = Nothing
            Dim ws As Microsoft.Office.Interop.Excel.Worksheet = Nothing

            Try
                app = New Microsoft.Office.Interop.Excel.Application
                wb = app.Workbooks.Open(excelFilePath)
                ' A missing sheet name throws here, and the outer Catch reports it.
                ws = wb.Sheets(sheetName)

                ' Clearing the grid first keeps a repeated load from adding duplicate rows.
                EX_DataVL.Rows.Clear()

                ' The format applies only to numeric cell values. For example, 1234567 shows with
                ' group separators, while 0 shows as an empty cell.
                EX_DataVL.Columns.Item(0).DefaultCellStyle.Format = "#,###"
                EX_DataVL.Columns.Item(1).DefaultCellStyle.Format = "#,###"
                EX_DataVL.Columns.Item(2).DefaultCellStyle.Format = "#,###"
                EX_DataVL.Columns.Item(3).DefaultCellStyle.Format = "#,###"
                EX_DataVL.Columns.Item(4).DefaultCellStyle.Format = "#,###"
                EX_DataVL.Columns.Item(5).DefaultCellStyle.Format = "#,###"

                Dim m As Integer
                ' Rows 59 to 62 inclusive give four grid rows. Sheet column 2 is skipped.
                For m = 59 To 62 Step +1
                    Dim STT = ws.Cells(m, 1).Value
                    Dim NoiDung = ws.Cells(m, 3).Value
                    Dim mDVT = ws.Cells(m, 4).Value
                    Dim mDonGia = ws.Cells(m, 5).Value
                    Dim KhoiLuong = ws.Cells(m, 6).Value
                    Dim ThanhTien = ws.Cells(m, 7).Value
                    EX_DataVL.Rows.Add(STT, NoiDung, mDVT, mDonGia, KhoiLuong, ThanhTien)
                Next
                ' An empty cell converts to 0, which the "#,###" format prints as an empty string.
                ' Non-numeric text throws and is caught below.
                Dim ThanhTien1 As Decimal = ws.Cells(63, 7).Value

                txt_tong_vl_cong_trinh.Text = "Tổng chi phí vật liệu cho công trình là: " & ThanhTien1.ToString("#,###") & " VNĐ"

                wb.Close()
                app.Quit()
            Catch ex As Exception
                MessageBox.Show("Không thể đọc dữ liệu " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Finally
                If ws IsNot Nothing Then ReleaseObject(ws)
                If wb IsNot Nothing Then ReleaseObject(wb)
                If app IsNot Nothing Then ReleaseObject(app)
            End Try
        End If
    End Sub

    Private Sub EX_DataVL_RowPrePaint(sender As Object, e As DataGridViewRowPrePaintEventArgs) Handles EX_DataVL.RowPrePaint
        Try
            ' A row whose STT cell has no value makes ToString throw. The empty Catch leaves that
            ' row's colour unchanged.
            Dim currentRow As DataGridViewRow = EX_DataVL.Rows(e.RowIndex)
            Dim STT As String = EX_DataVL.Item("STT", e.RowIndex).Value.ToString()
            If STT.Contains("STT") Then
                currentRow.DefaultCellStyle.BackColor = Color.Green
            Else
                currentRow.DefaultCellStyle.BackColor = Color.White
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub btnCopy_Click(sender As Object, e As EventArgs) Handles btnCopy.Click
        copy_excel_est(EX_DataVL)
    End Sub

    Private Sub Btn_Xuat_excel_Click(sender As Object, e As EventArgs) Handles Btn_Xuat_excel.Click
        Try
            ' The second export runs only if the first one throws. Only a failure of the second
            ' export is shown to the user.
            xuat_excel_mau_ghi_de(EX_DataVL, 6, 1, 4)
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

    Private Sub Export_VL_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        dong_excel(sheetName)
    End Sub
End Class
