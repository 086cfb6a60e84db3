Friend Class Draws
    ''' <summary>
    ''' Trailing zeros are dropped: ToStr(3.1) returns "3.1", not "3.10".
    ''' </summary>
    Public Shared Function ToStr(d As [Double], Optional i As Integer = 2) As [String]
        Dim f As [String] = "0"

        If i > 0 Then
            f = "0."

            For ii As Integer = 0 To i - 1
                f += "0"
            Next
        End If

        Return Math.Round(d, i).ToString()
    End Function
End Class
