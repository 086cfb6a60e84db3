Imports Estimate.DuToan

''' <summary>The rules the estimate rests on: the data files, the pricing and the codes.</summary>
Public Class NormRulesTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test starts from the sample data files.
    ''' </summary>
    Public Sub New()
        Files.ResetSampleFile(LoaiFile.All)
    End Sub

    ''' <summary>
    ''' Resetting again after the test keeps the data files this class overwrites, such as
    ''' DinhMuc.txt, from reaching tests in other classes.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Files.ResetSampleFile(LoaiFile.All)
    End Sub

    <Fact>
    Sub NormsAndPricesComeBackAsSaved()
        Dim dms = TaiFileDinhMuc.TaiFile()
        dms(0).VLNCM(0).DM = 0.5
        dms(0).VLNCM(0).HeSo = 1.2
        TaiFileDinhMuc.SaveFileDM(dms)
        Dim again = TaiFileDinhMuc.TaiFile()
        ' Each norm is flattened to one string of its fields and resources, so any change in
        ' order, code, quantity, factor or type fails the comparison.
        Assert.Equal(dms.Select(Function(x) x.MaHieu & x.TenCongViec & x.DonVi & String.Join(";", x.VLNCM.Select(Function(r) r.MaHieu & r.DM & r.HeSo & r.LoaiDinhMuc))),
                     again.Select(Function(x) x.MaHieu & x.TenCongViec & x.DonVi & String.Join(";", x.VLNCM.Select(Function(r) r.MaHieu & r.DM & r.HeSo & r.LoaiDinhMuc))))
        Dim dgt = TaiFileDinhMuc.TaiFileGiaThang()
        dgt(0).GiaThang = 1700
        TaiFileDinhMuc.SaveFileGiaThang(dgt)
        Assert.Equal(dgt.Select(Function(x) x.MaHieu & x.TenCongViec & x.DonVi & x.GiaThang & x.LoaiDinhMuc),
                     TaiFileDinhMuc.TaiFileGiaThang().Select(Function(x) x.MaHieu & x.TenCongViec & x.DonVi & x.GiaThang & x.LoaiDinhMuc))
    End Sub

    <Fact>
    Sub NormFileRowsAreTypedByCodeAndTakeAFactorOfOneByDefault()
        Dim lines As New List(Of String)
        ' These are 97 one-line norms with empty category fields, so the category checks at the
        ' end show that the reader assigns categories by a norm's position in the file.
        For i = 1 To 97
            lines.Add(String.Join(vbTab, {i.ToString, "X." & i, "", "Việc " & i, "m3", ""}))
        Next
        ' Resource rows have an empty first field and are inserted after the first norm line, so
        ' all five attach to norm 1. The sixth field holds the quantity and the eighth holds the
        ' factor.
        lines.InsertRange(1, {String.Join(vbTab, {"", "", "NC", "Nhân công", "công", "2", "", "", ""}),
                              String.Join(vbTab, {"", "", "TT01", "Vật tư", "kg", "0,3", "", "1,5", ""}),
                              String.Join(vbTab, {"", "", "V001", "Xi măng", "kg", "4", ""}),
                              String.Join(vbTab, {"", "", "M003", "Máy trộn", "ca", "5", "", "", ""}),
                              String.Join(vbTab, {"", "", "GT", "Chi phí chung", "%", "6", "", "", ""})})
        File.WriteAllLines(Path.Combine(Files.AssemblyDirectory, "Data", "DinhMuc.txt"), lines)
        Dim dms = TaiFileDinhMuc.TaiFile()
        Assert.Equal(97, dms.Count)
        ' The type follows the code: NC is labour, TT01 and V001 are materials, and M003 is a
        ' machine.
        Assert.Equal({LoaiDinhMuc.NC, LoaiDinhMuc.VL, LoaiDinhMuc.VL, LoaiDinhMuc.M}, dms(0).VLNCM.Select(Function(x) x.LoaiDinhMuc).ToArray())
        ' A row of seven fields has no factor and takes 1; "1,5" reads as 1.5 and "0,3" as 0.3; the GT row is left out.
        Assert.Equal({0.0, 1.5, 1.0, 0.0}, dms(0).VLNCM.Select(Function(x) x.HeSo).ToArray())
        Assert.Equal({2.0, 0.3, 4.0, 5.0}, dms(0).VLNCM.Select(Function(x) x.DM).ToArray())
        Assert.Equal("MÓNG ĐƠN", dms(7).HangMuc)
        Assert.Equal("HOÀN THIỆN PHẦN TRẦN", dms(96).HangMuc)
    End Sub

    <Fact>
    Sub UnitPriceCompoundsTheOverheadsAndAddsUnknownResources()
        Dim norm As New DinhMuc With {.MaHieu = "A.1", .TenCongViec = "Việc", .VLNCM = New List(Of DinhMuc) From {
            New DinhMuc With {.MaHieu = "V001", .DM = 1, .HeSo = 1, .LoaiDinhMuc = LoaiDinhMuc.VL},
            New DinhMuc With {.MaHieu = "M099", .DM = 2, .HeSo = 1, .GiaThang = 7, .LoaiDinhMuc = LoaiDinhMuc.M}}}
        ' A code listed twice takes its first price.
        Dim prices As New List(Of DinhMuc) From {New DinhMuc With {.MaHieu = "V001", .GiaThang = 100, .DonGia = 100}, New DinhMuc With {.MaHieu = "V001", .GiaThang = 300, .DonGia = 300}}
        Dim quantities As New List(Of DinhMuc) From {New DinhMuc With {.MaHieu = "A.1", .TenCongViec = "Việc", .KhoiLuong = 2}}
        ' The last three arguments are percentages applied one after another, which gives the
        ' factors 1.05, 1.06 and 1.10 in the check below.
        TinhDonGia.Calculate(quantities, New List(Of DinhMuc) From {norm}, prices, 5, 6, 10)
        ' 100 + 2 × 7 of the machine that the prices lacked, then × 1.05 × 1.06 × 1.10.
        Assert.Equal(114 * 1.05 * 1.06 * 1.1, norm.DonGia, 6)
        Assert.Equal(norm.DonGia * 2, quantities(0).ThanhTien, 6)
        ' The machine missing from the price list is appended to it, with a quantity of 2 norm
        ' units × 2 per unit = 4.
        Dim machine = prices.Single(Function(x) x.MaHieu = "M099")
        Assert.Equal(4, machine.KhoiLuong)
        ' The material's quantity is 2 units × 1 per unit, recorded on its first listing.
        Assert.Equal(2, prices(0).KhoiLuong)
        ' With nothing to price, nothing is reset.
        TinhDonGia.Calculate(New List(Of DinhMuc), New List(Of DinhMuc) From {norm}, prices, 0, 0, 0)
        Assert.Equal(114 * 1.05 * 1.06 * 1.1, norm.DonGia, 6)
    End Sub
End Class
