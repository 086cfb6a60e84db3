''' <summary>
''' Rounds a double to i decimals, default two, and returns its text.
''' </summary>
Friend Class Draws
    Public Shared Function ToStr(d As Double, Optional i As Integer = 2) As String
        Return Math.Round(d, i).ToString()
    End Function
End Class
