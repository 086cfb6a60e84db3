' Loads sheet rows 6 to 124 of the "Gia" worksheet of the workbook at excelFilePath into the
' DataTONG_HOP grid when the form opens. Clicking Save writes two edited columns back to the same
' rows. Loading and saving each open their own Excel instance through COM interop, then close and
' release it in a Finally block. The row Tag set during loading is the only link from a grid row
' back to its sheet row.
Imports System.Runtime.InteropServices


Public Class Import_Gia_Tong_Hop
    Dim sheetName As String = "Gia"
    Private Sub Import_VL_NC_VAT_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            LoadDataFromExcel()
        Catch ex As Exception
            MessageBox.Show("Không thể đọc dữ liệu" + ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        Try
            SaveDataToExcel()
        Catch ex As Exception
            MessageBox.Show("Không thể lưu dữ liệu." + ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        ' The form closes even after a failed save, because this call sits outside the Try.
        Me.Close()
    End Sub
    Private Sub LoadDataFromExcel()
        Dim filePath As String = excelFilePath
        If Not System.IO.File.Exists(filePath) Then
            MessageBox.Show("Không thể đọc dữ liệu", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If

        Dim excelApp As Microsoft.Office.Interop.Excel.Application = Nothing
        Dim workbook As Microsoft.Office.Interop.Excel.Workbook = Nothing
        Dim worksheet As Microsoft.Office.Interop.Excel.Worksheet = Nothing

        Try
            excelApp = New Microsoft.Office.Interop.Excel.Application
            workbook = excelApp.Workbooks.Open(filePath)
            worksheet = workbook.Sheets(sheetName)
            DataTONG_HOP.Rows.Clear()
            ' The thousands-separator format changes only numeric values; text read from the sheet
            ' shows unchanged.
            DataTONG_HOP.Columns(0).DefaultCellStyle.Format = "#,###"
            DataTONG_HOP.Columns(1).DefaultCellStyle.Format = "#,###"
            DataTONG_HOP.Columns(2).DefaultCellStyle.Format = "#,###"
            DataTONG_HOP.Columns(3).DefaultCellStyle.Format = "#,###"
            ' Sheet rows 6 to 124 (119 rows) map to grid rows 0 to 118; each row keeps its sheet
            ' row in Tag, which the save loop writes back to whatever order the grid is sorted in.
            For row As Integer = 6 To 124
                ' Sheet columns 1, 3, 4 and 9 fill grid columns 0 to 3 in that order, so cell I6
                ' lands in grid column 3 of the row tagged 6.
                Dim sttValue As Object = worksheet.Cells(row, 1).Value
                Dim noiDungValue As Object = worksheet.Cells(row, 3).Value
                Dim donViValue As Object = worksheet.Cells(row, 4).Value
                Dim donGiaValue As Object = worksheet.Cells(row, 9).Value
                DataTONG_HOP.Rows(DataTONG_HOP.Rows.Add(sttValue, noiDungValue, donViValue, donGiaValue)).Tag = row
            Next
        Catch ex As Exception
            MessageBox.Show("Không thể đọc dữ liệu " + ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' The workbook is closed and Excel quit before the references are released; each step
            ' checks for Nothing because the Try may have failed before that object was created.
            If workbook IsNot Nothing Then workbook.Close()
            If excelApp IsNot Nothing Then excelApp.Quit()
            If worksheet IsNot Nothing Then ReleaseObject(worksheet)
            If workbook IsNot Nothing Then ReleaseObject(workbook)
            If excelApp IsNot Nothing Then ReleaseObject(excelApp)
        End Try
    End Sub
    Private Sub SaveDataToExcel()
        Dim excelApp As Microsoft.Office.Interop.Excel.Application = Nothing
        Dim workbook As Microsoft.Office.Interop.Excel.Workbook = Nothing
        Dim worksheet As Microsoft.Office.Interop.Excel.Worksheet = Nothing
        Try
            excelApp = New Microsoft.Office.Interop.Excel.Application
            workbook = excelApp.Workbooks.Open(excelFilePath)
            worksheet = workbook.Sheets(sheetName)
            For row As Integer = 6 To 124
                ' First throws if no grid row carries this Tag, for example when loading stopped
                ' early. The Catch below then takes over, and Save is never reached.
                Dim gridRow = DataTONG_HOP.Rows.Cast(Of DataGridViewRow).First(Function(r) r.Tag = row)
                ' Only the content and unit-price columns go back to the sheet; the number and
                ' unit columns are never written.
                worksheet.Cells(row, 3).Value = gridRow.Cells(1).Value
                worksheet.Cells(row, 9).Value = gridRow.Cells(3).Value
            Next
            workbook.Save()
        Catch ex As Exception
            MessageBox.Show("Không thể lưu File." + ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' Close(False) discards unsaved changes, so a failure inside the loop leaves the file
            ' as it was on disk.
            If workbook IsNot Nothing Then workbook.Close(False)
            If excelApp IsNot Nothing Then excelApp.Quit()
            ReleaseObject(worksheet)
            ReleaseObject(workbook)
            ReleaseObject(excelApp)
        End Try
    End Sub
    Private Sub DataTONG_HOP_RowPrePaint(sender As Object, e As DataGridViewRowPrePaintEventArgs) Handles DataTONG_HOP.RowPrePaint
        Try
            Dim currentRow As DataGridViewRow = DataTONG_HOP.Rows(e.RowIndex)
            ' An empty NoiDung cell holds Nothing, so ToString throws and the empty Catch leaves
            ' that row's colour unchanged.
            Dim noiDungText As String = DataTONG_HOP("NoiDung", e.RowIndex).Value.ToString()
            ' Any other row is reset to white, so a row edited away from this phrase loses its
            ' green shade.
            If noiDungText.Contains("Tên công tác") Then
                currentRow.DefaultCellStyle.BackColor = Color.Green
            Else
                currentRow.DefaultCellStyle.BackColor = Color.White
            End If
        Catch ex As Exception
        End Try
    End Sub
    Private Sub Import_Gia_Tong_Hop_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' The form's sheet name is passed to dong_excel as the form closes.
        dong_excel(sheetName)
    End Sub
End Class
