' Offers stateless shared helpers for formatting numbers as text and for outlining every edge and
' inner gridline of an Excel range.
Imports Microsoft.Office.Interop

Public Class Draws1
    ''' <summary>
    ''' Math.Round uses banker's rounding, so ToStr(0.125) gives 0.12, and ToString follows the
    ''' current culture's decimal separator.
    ''' </summary>
    Public Shared Function ToStr(d As Double, Optional i As Integer = 2) As String
        Return Math.Round(d, i).ToString()
    End Function

    Public Shared Sub BorderAll(rgall As Excel.Range)
        With rgall.Borders
            .Item(Excel.XlBordersIndex.xlEdgeTop).LineStyle = Excel.XlLineStyle.xlContinuous
            .Item(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous
            .Item(Excel.XlBordersIndex.xlEdgeLeft).LineStyle = Excel.XlLineStyle.xlContinuous
            .Item(Excel.XlBordersIndex.xlEdgeRight).LineStyle = Excel.XlLineStyle.xlContinuous
            .Item(Excel.XlBordersIndex.xlInsideHorizontal).LineStyle = Excel.XlLineStyle.xlContinuous
            .Item(Excel.XlBordersIndex.xlInsideVertical).LineStyle = Excel.XlLineStyle.xlContinuous
        End With
    End Sub
End Class
