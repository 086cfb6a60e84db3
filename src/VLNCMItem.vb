Imports System.ComponentModel
Public Class VLNCMItem
    Public Property MaHieu As String = ""
    Public Property TenCongViec As String = ""
    Public Property DonVi As String = ""
    Public Property DinhMucValue As Double = 0 ' VL: Hao phí, NC: Ngày công, MTC: Ca máy
    Public Property HeSo As Double = 1         ' Tỷ lệ sử dụng
    Public Property GiaThang As Double = 0     ' Đơn giá (VL/NC: Tháng, MTC: Ca)
    Public Property Loai As DuToan.LoaiDinhMuc = DuToan.LoaiDinhMuc.VL

    ' Thành tiền định mức (đơn vị công việc) = DinhMucValue * HeSo * GiaThang
    Public ReadOnly Property ThanhTienDM As Double
        Get
            Return DinhMucValue * HeSo * GiaThang
        End Get
    End Property
End Class
