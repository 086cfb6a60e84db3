Imports System.Globalization
Imports System.Text

''' <summary>String helpers for codes and names.</summary>
Public Module Strs
    ''' <summary>Equal when trimmed and ignoring case; Nothing counts as "".</summary>
    Public Function Eq(a As String, b As String) As Boolean
        Return String.Equals(If(a, "").Trim, If(b, "").Trim, StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>True when s contains any of the parts, ignoring case.</summary>
    Public Function Any(s As String, parts As Object()) As Boolean
        Return parts.Any(Function(p) If(s, "").ToUpper.Contains(p.ToString.ToUpper))
    End Function

    ''' <summary>Vietnamese text without its accents, e.g. "Bê tông đá" gives "Be tong da".</summary>
    Public Function RemoveUnicode(s As String) As String
        Dim sb As New StringBuilder
        For Each c In If(s, "").Replace("đ", "d").Replace("Đ", "D").Normalize(NormalizationForm.FormD)
            If CharUnicodeInfo.GetUnicodeCategory(c) <> UnicodeCategory.NonSpacingMark Then sb.Append(c)
        Next
        Return sb.ToString.Normalize(NormalizationForm.FormC)
    End Function

    ''' <summary>
    ''' Adds n to the number that ends the code, keeping its width: "V001" gives "V002", "M9" gives
    ''' "M10"; a code with no number gets one: "GT" gives "GT1".
    ''' </summary>
    Public Function Increase(code As String, n As Integer) As String
        Dim digits = code.Length - code.TrimEnd("0123456789".ToCharArray).Length
        If digits = 0 Then Return code & n
        Dim head = code.Substring(0, code.Length - digits)
        Return head & (Long.Parse(code.Substring(head.Length)) + n).ToString.PadLeft(digits, "0"c)
    End Function
End Module

''' <summary>Number formats and separators the Excel exports use.</summary>
Public Module Defs
    Public MoneyNumberFormat As String = "#,##0"
    Public DMNumberFormat As String = "#,##0.00###"
    Public KLNumberFormat As String = "0.00###"
    Public ThousandsSeparator As String = ","
    Public DecimalSeparator As String = "."
End Module

Public Module ListExtensions
    ''' <summary>Inserts at index, or appends when index is past the end.</summary>
    Public Sub InsertOrAppend(Of T)(list As List(Of T), index As Integer, item As T)
        If index >= 0 AndAlso index < list.Count Then list.Insert(index, item) Else list.Add(item)
    End Sub
End Module
