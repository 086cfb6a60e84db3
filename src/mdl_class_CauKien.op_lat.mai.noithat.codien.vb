' Holds four serializable building-quantity records, each created through its constructor with
' input dimensions and then completed by one calculation method. The method fills each numeric
' result field and a matching text field that shows the multiplication behind it, such as "2*3.5".
' The result fields keep their default zero or Nothing until that method runs, so callers must
' invoke it before reading them. Calling the method again simply overwrites the results from the
' current inputs.
Partial Public Module mdl_class_CauKien
    ''' <summary>
    ''' op_lat stores room counts and per-room areas, and KL_OP_LAT turns them into totals for three
    ''' uses.
    ''' </summary>
    <Serializable()>
    Public Class op_lat
        Public Ten_khu_vuc As String
        Public so_phongWC As Decimal
        Public Dien_tich_lat_wc As Decimal
        Public Dien_tich_op_wc As Decimal
        Public so_phong As Decimal
        Public Dien_tich_lat_phong As Decimal
        Public KL_latwcsan As Decimal
        Public KL_opwcsan As Decimal
        Public KL_latsan As Decimal
        Public KL_latwcsans As String
        Public KL_opwcsans As String
        Public KL_latsans As String
        Sub New(Ten_khu_vuc_ As String, so_phongWC_ As Decimal, Dien_tich_lat_wc_ As Decimal, Dien_tich_op_wc_ As Decimal, so_phong_ As Decimal, Dien_tich_lat_phong_ As Decimal)
            Ten_khu_vuc = Ten_khu_vuc_
            so_phongWC = so_phongWC_
            Dien_tich_lat_wc = Dien_tich_lat_wc_
            Dien_tich_op_wc = Dien_tich_op_wc_
            so_phong = so_phong_
            Dien_tich_lat_phong = Dien_tich_lat_phong_
        End Sub

        ''' <summary>
        ''' Each total is count times per-room area; for example, so_phongWC 2 and Dien_tich_lat_wc
        ''' 3.5 give KL_latwcsan 7. A zero count gives zero.
        ''' </summary>
        Public Sub KL_OP_LAT()
            KL_latwcsan = so_phongWC * Dien_tich_lat_wc
            KL_opwcsan = so_phongWC * Dien_tich_op_wc
            KL_latsan = so_phong * Dien_tich_lat_phong

            ' These text forms are the factors joined with "*", giving "2*3.5" for that example.
            ' The Decimal-to-text conversion follows the current culture, so the decimal separator
            ' can differ.
            KL_latwcsans = so_phongWC & "*" & Dien_tich_lat_wc
            KL_opwcsans = so_phongWC & "*" & Dien_tich_op_wc
            KL_latsans = so_phong & "*" & Dien_tich_lat_phong
        End Sub
    End Class
    ''' <summary>
    ''' mai derives several quantities from a perimeter, an area and a length, using fixed factors
    ''' in KL_MAI.
    ''' </summary>
    <Serializable()>
    Public Class mai
        Public Ten_mai As String
        Public L_XungQuanh_mai As Decimal
        Public S_mai As Decimal
        Public L_xago_mai As Decimal
        Public L_thuhoi_mai As Decimal
        Public KL_xay_bao_seno As Decimal
        Public KL_trat_seno As Decimal
        Public KL_lang As Decimal
        Public KL_xay_thu_hoi As Decimal
        Public KL_trat_thu_hoi As Decimal
        Public KL_VK_Mai_thai As Decimal
        Public KL_BT_Mai_thai As Decimal
        Public KL_xay_bao_senos As String
        Public KL_trat_senos As String
        Public KL_langs As String
        Public KL_xay_thu_hois As String
        Public KL_trat_thu_hois As String
        Public KL_VK_Mai_thais As String
        Public KL_BT_Mai_thais As String
        Sub New(Ten_mai_ As String, L_XungQuanh_mai_ As Decimal, S_mai_ As Decimal,
                       L_xago_mai_ As Decimal, L_thuhoi_mai_ As Decimal)
            Ten_mai = Ten_mai_
            L_XungQuanh_mai = L_XungQuanh_mai_
            S_mai = S_mai_
            L_xago_mai = L_xago_mai_
            L_thuhoi_mai = L_thuhoi_mai_
        End Sub
        ''' <summary>
        ''' With L_XungQuanh_mai 10, L_thuhoi_mai 5 and S_mai 100, the results are 1.98, 20, 100,
        ''' 1.32, 12, 130 and 13. The Double literals make each product a Double, which is then
        ''' narrowed back into the Decimal field.
        ''' </summary>
        Public Sub KL_MAI()
            KL_xay_bao_seno = L_XungQuanh_mai * 0.22 * 0.9
            KL_trat_seno = 2 * L_XungQuanh_mai * 1.0
            KL_lang = S_mai
            KL_xay_thu_hoi = L_thuhoi_mai * 1.2 * 0.22
            KL_trat_thu_hoi = L_thuhoi_mai * 1.2 * 2
            KL_VK_Mai_thai = S_mai * 1.3
            KL_BT_Mai_thai = S_mai * 1.3 * 0.1

            KL_xay_bao_senos = L_XungQuanh_mai & "*" & 0.22 & "*" & 0.9
            ' The Double literal 1.0 is written out as "1", so this text reads "2*10*1" for a
            ' perimeter of 10.
            KL_trat_senos = 2 & "*" & L_XungQuanh_mai & "*" & 1.0
            ' Only the area itself is stored here, converted to text without any "*" factor.
            KL_langs = S_mai
            KL_xay_thu_hois = L_thuhoi_mai & "*" & 1.2 & "*" & 0.22
            KL_trat_thu_hois = L_thuhoi_mai & "*" & 1.2 & "*" & 2
            KL_VK_Mai_thais = S_mai & "*" & 1.3
            KL_BT_Mai_thais = S_mai & "*" & 1.3 & "*" & 0.1
        End Sub
    End Class
    ''' <summary>
    ''' noithat takes four quantities that are already final and needs no formula.
    ''' </summary>
    <Serializable()>
    Public Class noithat
        Public Ten_noithat As String
        Public KL_cua As Decimal
        Public KL_tubep As Decimal
        Public KL_tuao As Decimal
        Public KL_tulavabo As Decimal
        Public KL_cuaV As Decimal
        Public KL_tubepV As Decimal
        Public KL_tuaoV As Decimal
        Public KL_tulavaboV As Decimal
        Public KL_cuaS As String
        Public KL_tubepS As String
        Public KL_tuaoS As String
        Public KL_tulavaboS As String
        Sub New(Ten_noithat_ As String, KL_cua_ As Decimal, KL_tubep_ As Decimal, KL_tuao_ As Decimal, KL_tulavabo_ As Decimal)
            Ten_noithat = Ten_noithat_
            KL_cua = KL_cua_
            KL_tubep = KL_tubep_
            KL_tuao = KL_tuao_
            KL_tulavabo = KL_tulavabo_
        End Sub
        ''' <summary>
        ''' Copies each input unchanged into its V field and, through implicit conversion, into its
        ''' S text field, so both sets mirror the constructor values.
        ''' </summary>
        Public Sub KL_NOITHAT()
            KL_cuaV = KL_cua
            KL_tubepV = KL_tubep
            KL_tuaoV = KL_tuao
            KL_tulavaboV = KL_tulavabo

            KL_cuaS = KL_cua
            KL_tubepS = KL_tubep
            KL_tuaoS = KL_tuao
            KL_tulavaboS = KL_tulavabo
        End Sub
    End Class
    ''' <summary>
    ''' codien repeats mai's fields and formulas, but it keeps L_thuhoi_mai as a String.
    ''' </summary>
    <Serializable()>
    Public Class codien
        Public Ten_mai As String
        Public L_XungQuanh_mai As Decimal
        Public S_mai As Decimal
        Public L_xago_mai As Decimal
        Public L_thuhoi_mai As String
        Public KL_xay_bao_seno As Decimal
        Public KL_trat_seno As Decimal
        Public KL_lang As Decimal
        Public KL_xay_thu_hoi As Decimal
        Public KL_trat_thu_hoi As Decimal
        Public KL_VK_Mai_thai As Decimal
        Public KL_BT_Mai_thai As Decimal
        Public KL_xay_bao_senos As String
        Public KL_trat_senos As String
        Public KL_langs As String
        Public KL_xay_thu_hois As String
        Public KL_trat_thu_hois As String
        Public KL_VK_Mai_thais As String
        Public KL_BT_Mai_thais As String
        Sub New(Ten_mai_ As String, L_XungQuanh_mai_ As Decimal, S_mai_ As Decimal,
                       L_xago_mai_ As Decimal, L_thuhoi_mai_ As String)
            Ten_mai = Ten_mai_
            L_XungQuanh_mai = L_XungQuanh_mai_
            S_mai = S_mai_
            L_xago_mai = L_xago_mai_
            L_thuhoi_mai = L_thuhoi_mai_
        End Sub
        Public Sub KL_CODIEN()
            KL_xay_bao_seno = L_XungQuanh_mai * 0.22 * 0.9
            KL_trat_seno = 2 * L_XungQuanh_mai * 1.0
            KL_lang = S_mai
            ' At run time the String L_thuhoi_mai is converted to a number for these two products.
            ' Text that cannot be parsed as a number raises an InvalidCastException.
            KL_xay_thu_hoi = L_thuhoi_mai * 1.2 * 0.22
            KL_trat_thu_hoi = L_thuhoi_mai * 1.2 * 2
            KL_VK_Mai_thai = S_mai * 1.3
            KL_BT_Mai_thai = S_mai * 1.3 * 0.1

            KL_xay_bao_senos = L_XungQuanh_mai & "*" & 0.22 & "*" & 0.9
            KL_trat_senos = 2 & "*" & L_XungQuanh_mai & "*" & 1.0
            KL_langs = S_mai
            ' Here the String is concatenated as entered, so the text keeps whatever form the
            ' caller supplied.
            KL_xay_thu_hois = L_thuhoi_mai & "*" & 1.2 & "*" & 0.22
            KL_trat_thu_hois = L_thuhoi_mai & "*" & 1.2 & "*" & 2
            KL_VK_Mai_thais = S_mai & "*" & 1.3
            KL_BT_Mai_thais = S_mai & "*" & 1.3 & "*" & 0.1
        End Sub
    End Class
End Module
