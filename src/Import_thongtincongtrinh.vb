' Lets the user view and edit six project-information values kept in column C of a fixed worksheet
' in the workbook at excelFilePath_Full. On load the form reads them into its textboxes, and Save
' writes them back. Each operation starts its own Excel instance and, in a Finally block, closes
' the workbook without saving, quits Excel and releases the COM objects.
Imports Microsoft.Office.Interop
Public Class Import_thongtincongtrinh
    ''' <summary>
    ''' Shared by the read and write paths, so it must match the worksheet tab name exactly or
    ''' Sheets() fails.
    ''' </summary>
    Dim sheetName As String = "Thông tin công trình"
    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        Try
            Save_text_ToExcel()

        Catch ex As Exception
            MessageBox.Show("Không thể lưu dữ liệu." & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        ' Runs after the error message too, so a failed save still closes the form.
        Me.Close()

    End Sub
    Private Sub Save_text_ToExcel()
        ' Initialize Excel Application

        Dim excelApp As New Excel.Application
        Dim workbook As Excel.Workbook = Nothing
        Dim worksheet As Excel.Worksheet = Nothing

        Try

            workbook = excelApp.Workbooks.Open(excelFilePath_Full)
            worksheet = workbook.Sheets(sheetName)

            ' Rows 5 to 10 of column C form a fixed layout. LoadDataFromExcel_to_textbox reads the
            ' same cells, so change both mappings together.
            worksheet.Range("C" & 5).Value = txt_ten_cong_trinh.Text
            worksheet.Range("C" & 6).Value = txt_ten_hang_muc.Text
            worksheet.Range("C" & 7).Value = txt_ten_dia_diem.Text
            worksheet.Range("C" & 8).Value = txt_ten_cdt.Text
            worksheet.Range("C" & 9).Value = txt_dia_diem_thi_cong.Text

            worksheet.Range("C" & 10).Value = txt_ngay_bg.Text
            ' Save and close Excel

            workbook.Save()

        Catch ex As Exception
            ' The wrapped message reaches the user through the catch in btnSave_Click.
            Throw New Exception("Error opening or saving Excel file: " & ex.Message)
        Finally
            If workbook IsNot Nothing Then
                ' False discards anything not already written by Save(), so a failure part-way
                ' leaves the file unchanged.
                workbook.Close(False)
            End If
            excelApp.Quit()

            ' Child objects are released before their parents so the Excel process can exit.
            ReleaseObject(worksheet)
            ReleaseObject(workbook)
            ReleaseObject(excelApp)
            Me.Close() ' Make sure to close the form
        End Try

    End Sub
    Private Sub LoadDataFromExcel_to_textbox()
        ' Without the file, the textboxes keep their designer values and no Excel instance is
        ' started.
        If Not System.IO.File.Exists(excelFilePath_Full) Then
            MessageBox.Show("Không thể đọc dữ liệu", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If

        Dim excelApp As Excel.Application = Nothing
        Dim xbook As Excel.Workbook = Nothing
        Dim XSheet As Excel.Worksheet = Nothing

        Try
            excelApp = New Excel.Application
            xbook = excelApp.Workbooks.Open(excelFilePath_Full)
            XSheet = xbook.Sheets(sheetName)

            ' Load data into textboxes
            txt_ten_cong_trinh.Text = XSheet.Cells(5, 3).Value
            txt_ten_hang_muc.Text = XSheet.Cells(6, 3).Value
            txt_ten_dia_diem.Text = XSheet.Cells(7, 3).Value
            txt_ten_cdt.Text = XSheet.Cells(8, 3).Value
            txt_dia_diem_thi_cong.Text = XSheet.Cells(9, 3).Value
            txt_ngay_bg.Text = XSheet.Cells(10, 3).Value

        Catch ex As Exception
            MessageBox.Show("Không thể đọc dữ liệu " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' Each object is checked because the failure may happen before it is created.
            If XSheet IsNot Nothing Then
                ReleaseObject(XSheet)
            End If
            If xbook IsNot Nothing Then
                xbook.Close(False)
                ReleaseObject(xbook)
            End If
            If excelApp IsNot Nothing Then
                excelApp.Quit()
                ReleaseObject(excelApp)
            End If
        End Try
    End Sub

    Private Sub Import_thongtincongtrinh_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Try
            LoadDataFromExcel_to_textbox()
        Catch ex As Exception
            MessageBox.Show("Không thể đọc dữ liệu" & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub
End Class
