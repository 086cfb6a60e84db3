Imports Excel = Microsoft.Office.Interop.Excel

''' <summary>Starting Excel and finding sheets for the exports.</summary>
Public Module Excels
    ''' <summary>
    ''' A new Excel application, or Nothing (with a message) when Excel cannot be started. wb is
    ''' left as it is: while it is Nothing, the caller opens its template.
    ''' </summary>
    Public Function StartExcel(ByRef wb As Excel.Workbook) As Excel.Application
        Try
            Return CreateObject("Excel.Application")
        Catch ex As Exception
            MessageBox.Show("Excel is not properly installed!! " & ex.Message)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' The sheet of that name. A missing sheet is added after the given one; with none given, the
    ''' result is Nothing.
    ''' </summary>
    Public Function GetWS(wb As Excel.Workbook, name As String, Optional after As Excel.Worksheet = Nothing) As Excel.Worksheet
        For i = 1 To wb.Sheets.Count
            If wb.Sheets(i).Name = name Then Return wb.Sheets(i)
        Next
        If after Is Nothing Then Return Nothing
        Dim ws As Excel.Worksheet = wb.Sheets.Add(After:=after)
        ws.Name = name
        Return ws
    End Function

    Public Sub BorderAll(range As Excel.Range)
        Draws1.BorderAll(range)
    End Sub
End Module
