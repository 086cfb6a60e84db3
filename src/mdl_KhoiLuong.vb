' Builds a bill-of-quantities table as rows of strings: a six-column header, group title rows, and
' for each work item one summary row followed by its detail rows. The two quantity writers sum a
' sequence of items through caller-supplied selectors, append rows to the shared strs list, and
' record the total on the DinhMuc at the same index of the parallel lists. TaoTieuDeBangKhoiLuong
' must supply the first row, because TinhTongCong skips it.
Imports Estimate.DuToan

Public Module mdl_KhoiLuong

    Public Function DocSo(text As String, Optional macDinh As Double = 0) As Double
        ' Null, empty or whitespace text returns the default without parsing.
        If String.IsNullOrWhiteSpace(text) Then Return macDinh
        Dim ketQua As Double
        If Double.TryParse(text.Trim(), ketQua) Then
            Return ketQua
        End If
        ' Fallback: Val() xu ly "1.5abc" -> 1.5
        Dim valResult As Double = Val(text)
        ' A Val result of 0 cannot be told apart from no number, so both "0abc" and "abc" return
        ' macDinh.
        If valResult <> 0 Then Return valResult
        Return macDinh
    End Function

    ''' <summary>
    ''' Ghi khoi luong cau kien vao DinhMuc (dung chung)
    ''' </summary>
    Public Sub GhiKhoiLuongCauKien(Of T)(danhSach As IEnumerable(Of T), index As Integer, hangMuc As String,
                           MaHieu_dt As List(Of String), NoiDung_dt As List(Of String), DonVi_dt As List(Of String),
                           DonGia_dt As List(Of Double), KhoiLuong_esPro As List(Of DinhMuc),
                           strs As List(Of List(Of String)),
                           layGiaTri As Func(Of T, Decimal), layDienGiai As Func(Of T, String))
        ' The index picks the same position in every parallel list, so each list must hold that
        ' index.
        Dim str As New List(Of String)
        str.Add(MaHieu_dt(index))
        str.Add(NoiDung_dt(index))
        str.Add(DonVi_dt(index))
        Dim strCT As New List(Of List(Of String))
        Dim kl As Double = 0
        For Each item In danhSach
            ' Detail rows have four cells with text only in the second, so TinhTongCong never
            ' counts them.
            Dim hang As New List(Of String)
            hang.Add("")
            hang.Add(layDienGiai(item))
            hang.Add("")
            hang.Add("")
            ' Each Decimal value is widened to Double and added; an empty sequence leaves kl at 0.
            kl += layGiaTri(item)
            strCT.Add(hang)
        Next
        str.Add(Draws.ToStr(kl, 2))
        str.Add(DonGia_dt(index).ToString("#,###"))
        ' With a unit price of 1000 and kl of 2.5, the amount is 2,500; "#,###" renders 0 as an
        ' empty string.
        str.Add((DonGia_dt(index) * kl).ToString("#,###"))
        strs.Add(str)
        strs.AddRange(strCT)
        ' The total and the joined detail texts are handed to UpdateDM rather than set on the
        ' DinhMuc here.
        TaiFileDinhMuc.UpdateDM(KhoiLuong_esPro(index), kl, hangMuc,
            strCT.Select(Function(x) String.Join("", x)).ToList)
    End Sub

    ''' <summary>
    ''' Ghi khoi luong cong don vao DinhMuc (ket cau)
    ''' </summary>
    Public Sub GhiKhoiLuongCongDon(Of T)(danhSach As IEnumerable(Of T), index As Integer,
                           MaHieu_dt As List(Of String), NoiDung_dt As List(Of String), DonVi_dt As List(Of String),
                           DonGia_dt As List(Of Double), KhoiLuong_esPro As List(Of DinhMuc),
                           strs As List(Of List(Of String)),
                           layGiaTri As Func(Of T, Decimal), layDienGiai As Func(Of T, String))
        Dim str As New List(Of String)
        str.Add(MaHieu_dt(index))
        str.Add(NoiDung_dt(index))
        str.Add(DonVi_dt(index))
        Dim strCT As New List(Of List(Of String))
        Dim kl As Double = 0
        For Each item In danhSach
            Dim hang As New List(Of String)
            hang.Add("")
            hang.Add(layDienGiai(item))
            hang.Add("")
            hang.Add("")
            kl += layGiaTri(item)
            strCT.Add(hang)
        Next
        str.Add(Draws.ToStr(kl, 2))
        str.Add(DonGia_dt(index).ToString("#,###"))
        str.Add((DonGia_dt(index) * kl).ToString("#,###"))
        strs.Add(str)
        strs.AddRange(strCT)
        ' Adds to the existing quantity, so repeated calls for one index accumulate, while the
        ' summary row shows only this call's kl.
        KhoiLuong_esPro(index).KhoiLuong += kl
        KhoiLuong_esPro(index).DienGiai.AddRange(strCT.Select(Function(x) String.Join("", x)).ToList)
    End Sub

    ''' <summary>
    ''' Them hang muc lon vao danh sach bang khoi luong
    ''' </summary>
    Public Sub ThemHangMucLon(strs As List(Of List(Of String)), tieuDe As String)
        ' The title row has only two cells, so TinhTongCong skips it.
        Dim tmp As New List(Of String)
        tmp.Add("")
        tmp.Add(tieuDe)
        strs.Add(tmp)
    End Sub

    ''' <summary>
    ''' Xac dinh lua chon thep: 1=nhap thep, 2=nhap trong luong, 3=nhap ham luong
    ''' </summary>
    Public Function XacDinhLuaChonThep(nhapThep As Boolean, nhapTrongLuong As Boolean,
                                        nhapHamLuong As Boolean) As Integer
        ' nhapThep takes precedence over the other flags, and nhapTrongLuong over nhapHamLuong;
        ' with no flag set the result is 1.
        If nhapThep Then
            Return 1
        ElseIf nhapTrongLuong Then
            Return 2
        ElseIf nhapHamLuong Then
            Return 3
        End If
        Return 1 ' mac dinh
    End Function

    ''' <summary>
    ''' Xac dinh lua chon KCT: 1=nhap kich thuoc, 2=nhap trong luong
    ''' </summary>
    Public Function XacDinhLuaChonKCT(nhapKT As Boolean, nhapTrongLuong As Boolean) As Integer
        ' nhapKT wins over nhapTrongLuong; with neither flag set the result is 1.
        If nhapKT Then
            Return 1
        ElseIf nhapTrongLuong Then
            Return 2
        End If
        Return 1 ' mac dinh
    End Function

    ''' <summary>
    ''' Tao tieu de bang va tra ve strs voi header
    ''' </summary>
    Public Function TaoTieuDeBangKhoiLuong() As List(Of List(Of String))
        Dim strs As New List(Of List(Of String))
        Dim tieuDe As New List(Of String)
        tieuDe.Add("Mã hiệu")
        tieuDe.Add("Nội dung công việc")
        tieuDe.Add("Đơn vị")
        tieuDe.Add("Khối lượng")
        tieuDe.Add("Đơn giá")
        tieuDe.Add("Thành tiền")
        strs.Add(tieuDe)
        Return strs
    End Function

    ''' <summary>
    ''' Tinh tong cong tu strs
    ''' </summary>
    Public Function TinhTongCong(strs As List(Of List(Of String))) As Double
        Dim tongCong As Double = 0
        ' Skips the header; only rows with at least six cells and a non-empty amount are summed.
        For Each item As List(Of String) In strs.Skip(1)
            If item.Count >= 6 AndAlso item(5) <> "" Then
                Dim tt As Double
                ' Grouping commas are removed before parsing, so "2,500" adds 2500; text that
                ' still fails to parse is ignored.
                If Double.TryParse(item(5).Replace(",", ""), tt) Then
                    tongCong = tongCong + tt
                End If
            End If
        Next
        Return tongCong
    End Function

End Module
