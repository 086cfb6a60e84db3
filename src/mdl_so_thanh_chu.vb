''' <summary>Money amounts in Vietnamese words, for the "Bằng chữ" lines.</summary>
Module mdl_so_thanh_chu
    Private ReadOnly ChuSo As String() = {"không", "một", "hai", "ba", "bốn", "năm", "sáu", "bảy", "tám", "chín"}
    Private ReadOnly DonViNhom As String() = {"", " nghìn", " triệu"}

    ''' <summary>
    ''' The amount rounded to whole units, e.g. 1250000 gives "Một triệu hai trăm năm mươi nghìn",
    ''' with " đồng" after it when dong is True.
    ''' </summary>
    Public Function NumberToText(ByVal amount As Object, Optional ByVal dong As Boolean = True) As String
        Dim so As Decimal = Math.Round(CDec(If(amount, 0)), 0)
        Dim chu As String = If(so = 0, "không", "")
        Dim am = so < 0
        so = Math.Abs(so)
        Dim nhom = 0
        While so > 0
            ' Groups of three digits from the right: đơn vị, nghìn, triệu, tỷ, nghìn tỷ, triệu tỷ, tỷ tỷ...
            Dim ba As Integer = so Mod 1000
            so = Decimal.Truncate(so / 1000)
            If ba > 0 Then
                Dim ten = DonViNhom(nhom Mod 3) & String.Concat(Enumerable.Repeat(" tỷ", nhom \ 3))
                chu = DocBaSo(ba, so > 0) & ten & If(chu = "", "", " " & chu)
            End If
            nhom += 1
        End While
        chu = If(am, "âm ", "") & chu & If(dong, " đồng", "")
        Return Char.ToUpper(chu(0)) & chu.Substring(1)
    End Function

    ''' <summary>Three digits; a group after a higher one reads its zero hundreds and tens ("không trăm linh năm").</summary>
    Private Function DocBaSo(ba As Integer, coNhomTruoc As Boolean) As String
        Dim tram = ba \ 100, chuc = (ba \ 10) Mod 10, donvi = ba Mod 10
        Dim phan As New List(Of String)
        If tram > 0 OrElse coNhomTruoc Then phan.Add(ChuSo(tram) & " trăm")
        If chuc = 0 AndAlso donvi > 0 AndAlso (tram > 0 OrElse coNhomTruoc) Then phan.Add("linh")
        If chuc = 1 Then phan.Add("mười")
        If chuc > 1 Then phan.Add(ChuSo(chuc) & " mươi")
        If donvi = 1 AndAlso chuc > 1 Then
            phan.Add("mốt")
        ElseIf donvi = 5 AndAlso chuc > 0 Then
            phan.Add("lăm")
        ElseIf donvi = 4 AndAlso chuc > 1 Then
            phan.Add("tư")
        ElseIf donvi > 0 Then
            phan.Add(ChuSo(donvi))
        End If
        Return String.Join(" ", phan)
    End Function
End Module
