Namespace DuToan
''' <summary>Material, labour or machine.</summary>
Public Enum LoaiDinhMuc
    VL
    NC
    M
End Enum

''' <summary>The data files; each name is its file's name in Data\.</summary>
Public Enum LoaiFile
    All
    DinhMuc
    GiaThangMau
    KhoiLuongMau
End Enum

''' <summary>
''' One norm, price or quantity row. A norm holds its materials, labour and machines in VLNCM.
''' </summary>
Public Class DinhMuc
    Public Property STT As String
    Public Property MaHieu As String
    Public Property TenCongViec As String
    Public Property DonVi As String
    Public Property VLNCM As List(Of DinhMuc)
    Public Property DM As Double
    Public Property HeSo As Double
    Public Property LoaiDinhMuc As LoaiDinhMuc
    Public Property HangMuc As String
    Public Property KhoiLuong As Double
    Public Property DonGia As Double
    Public Property GiaThang As Double
    Public Property ThanhTien As Double
    Public Property DienGiai As List(Of String)
    Public Property Address As String
    Public Property DGAddress As String
    Public Property ThanhTienAddress As String
    Public Property DGVLAddress As String
    Public Property DGNCAddress As String
    Public Property DGMAddress As String

    ''' <summary>The overhead rows: 0 general costs (GT), 1 pre-tax income (LN), 2 VAT.</summary>
    Public Shared GTLNVAT As New List(Of DinhMuc) From {
        New DinhMuc With {.STT = "1", .MaHieu = "GT", .TenCongViec = "Chi phí chung", .DonVi = "%"},
        New DinhMuc With {.STT = "2", .MaHieu = "LN", .TenCongViec = "Thu nhập chịu thuế tính trước", .DonVi = "%"},
        New DinhMuc With {.STT = "3", .MaHieu = "VAT", .TenCongViec = "Thuế giá trị gia tăng", .DonVi = "%"}}

    Public Function Clone() As DinhMuc
        Return TinhDonGia.Clone(Me)
    End Function
End Class
End Namespace
