' Computes quantity figures for building parts and keeps, next to each number, a text formula
' showing how it was reached. In san, KL_SAN2 reads shared slab, column and beam dimensions and
' calls TrongLuong_ThepSan for a steel weight. It then fills the VK, BT and THEP fields, and its
' overload lets the caller pick which steel figure is stored. thangbo takes a perimeter, an area
' and a length in its constructor, and KL_THANGBO must run before its KL fields hold anything but
' zero. ThangKCT only stores the nine values given to its constructor.
Partial Public Module mdl_class_CauKien
    Partial Public Class san

        'LUONG THANHH VK
        'Thep Bt
        'tra thep _ THEp san
        'hien thi
        'Thông số diện tích sàn


        Public Sub KL_SAN2()
            'tra thum luong_san
            Dim t1 = TrongLuong_ThepSan(Soluong_san, Lx_san, Ly_san, phi_Fa_sanX, phi_Fa_sanY, a_Fa_sanX, a_Fa_sanY, 2)

            ' Plan area plus four side strips (2·H·(Lx+Ly)), less column sections and beam
            ' footprints, times the slab count; e.g. 2 slabs of 4×5 with H 0.1, one 0.2×0.2 column
            ' and no beams give 2·(20+1.8−0.04)=43.52.
            VK_San = Soluong_san * (Lx_san * Ly_san + 2 * H_san * (Lx_san + Ly_san) - Soluong_cot * X_cot * Y_cot - sl_damX * L_dam_x * B_dam_x - sl_dam_y * L_dam_y * B_dam_y)
            VK_Sanfull = Soluong_san * Lx_san * Ly_san
            THEP_San = t1
            BT_San = Soluong_san * Lx_san * Ly_san * H_san
            'anh xa ra man hinh
            Tong_dien_tich_San = (Soluong_san + 0) * (Lx_san * Ly_san)

            ' Mirrors the VK_San expression term by term so the shown text can be checked against
            ' the number; Decimal values become text using the current culture, so the decimal
            ' separator may be a comma.
            VK_Sans = Soluong_san & "*(" & Lx_san & "*" & Ly_san & "+" & 2 & "*" & H_san & "*(" & Lx_san & "+" & Ly_san & ")-" & Soluong_cot & "*" & X_cot & "*" & Y_cot & "-" & sl_damX & "*" & L_dam_x & "*" & B_dam_x & "-" & sl_dam_y & "*" & L_dam_y & "*" & B_dam_y & ")"
            VK_Sanfulls = Soluong_san & "*" & Lx_san & "*" & Ly_san
            THEP_Sans = "Thép sàn: " & t1
            BT_Sans = Soluong_san & "*" & Lx_san & "*" & Ly_san & "*" & H_san
        End Sub

        ''' <summary>
        ''' Same calculation as the Sub overload, but THEP_San and THEP_Sans are set only for
        ''' LuaChon 1, 2 or 3; any other value leaves the previous steel figures untouched. No value
        ''' is returned.
        ''' </summary>
        Public Function KL_SAN2(LuaChon As Integer, Trong_luong As Decimal, Ham_luong As Decimal)
            'tra thum luong_san
            Dim t1 = TrongLuong_ThepSan(Soluong_san, Lx_san, Ly_san, phi_Fa_sanX, phi_Fa_sanY, a_Fa_sanX, a_Fa_sanY, 2)

            VK_San = Soluong_san * (Lx_san * Ly_san + 2 * H_san * (Lx_san + Ly_san) - Soluong_cot * X_cot * Y_cot - sl_damX * L_dam_x * B_dam_x - sl_dam_y * L_dam_y * B_dam_y)
            VK_Sanfull = Soluong_san * Lx_san * Ly_san

            'anh xa ra man hinh
            Tong_dien_tich_San = (Soluong_san + 0) * (Lx_san * Ly_san)

            BT_San = Soluong_san * Lx_san * Ly_san * H_san

            VK_Sans = Soluong_san & "*(" & Lx_san & "*" & Ly_san & "+" & 2 & "*" & H_san & "*(" & Lx_san & "+" & Ly_san & ")-" & Soluong_cot & "*" & X_cot & "*" & Y_cot & "-" & sl_damX & "*" & L_dam_x & "*" & B_dam_x & "-" & sl_dam_y & "*" & L_dam_y & "*" & B_dam_y & ")"
            VK_Sanfulls = Soluong_san & "*" & Lx_san & "*" & Ly_san
            BT_Sans = Soluong_san & "*" & Lx_san & "*" & Ly_san & "*" & H_san
            'dua du lieu vao

            If LuaChon = 1 Then
                THEP_San = t1
                THEP_Sans = "Thép sàn: " & t1
            ElseIf LuaChon = 2 Then
                ' Option 2 stores the caller's Trong_luong as given, so the computed t1 is
                ' ignored; option 3 does the same with Ham_luong.
                THEP_San = Trong_luong
                THEP_Sans = "Thép sàn: " & Trong_luong
            ElseIf LuaChon = 3 Then
                THEP_San = Ham_luong
                THEP_Sans = "Thép sàn: " & Ham_luong
            End If
        End Function

    End Class

    <Serializable()>
    Public Class thangbo
        Public Ten_mai As String
        Public L_XungQuanh_mai, S_mai, L_xago_mai As Decimal
        Public L_thuhoi_mai As String

        Public KL_xay_bao_seno, KL_trat_seno As Decimal
        Public KL_lang, KL_xay_thu_hoi, KL_trat_thu_hoi As Decimal 'thanh bo loan thu hoi
        Public KL_VK_Mai_thai, KL_BT_Mai_thai As Decimal
        Public KL_xay_bao_senos, KL_trat_senos, KL_langs As String
        Public KL_xay_thu_hois, KL_trat_thu_hois As String
        Public KL_VK_Mai_thais, KL_BT_Mai_thais As String

        Public Sub New(Ten_mai_ As String, L_XungQuanh_mai_ As Decimal, S_mai_ As Decimal, L_xago_mai_ As Decimal, L_thuhoi_mai_ As String)
            Ten_mai = Ten_mai_
            L_XungQuanh_mai = L_XungQuanh_mai_
            S_mai = S_mai_
            L_xago_mai = L_xago_mai_
            L_thuhoi_mai = L_thuhoi_mai_
        End Sub

        Public Sub KL_THANGBO()
            'tinh
            KL_xay_bao_seno = CDec(L_XungQuanh_mai) * 0.22 * 0.9
            ' The factors are fixed constants; e.g. L_XungQuanh_mai 10 gives 10·0.22·0.9=1.98 for
            ' KL_xay_bao_seno and 2·10·1.0=20 here.
            KL_trat_seno = CDec(2 * L_XungQuanh_mai) * 1.0
            KL_lang = S_mai
            ' L_thuhoi_mai is a String, so it is converted to a number at run time before
            ' multiplying; text that is not numeric throws an InvalidCastException.
            KL_xay_thu_hoi = CDec(L_thuhoi_mai * 1.2 * 0.22)
            KL_trat_thu_hoi = CDec(L_thuhoi_mai * 1.2 * 2)
            KL_VK_Mai_thai = CDec(S_mai * 1.3)
            KL_BT_Mai_thai = CDec(S_mai * 1.3 * 0.1)

            'dua du lieu
            KL_xay_bao_senos = L_XungQuanh_mai & "*" & 0.22 & "*" & 0.9
            KL_trat_senos = 2 & "*" & L_XungQuanh_mai & "*" & 1.0
            ' The only text field without a formula: the area itself, converted to text.
            KL_langs = S_mai
            KL_xay_thu_hois = L_thuhoi_mai & "*" & 1.2 & "*" & 0.22
            KL_trat_thu_hois = L_thuhoi_mai & "*" & 1.2 & "*" & 2
            KL_VK_Mai_thais = S_mai & "*" & 1.3
            KL_BT_Mai_thais = S_mai & "*" & 1.3 & "*" & 0.1
        End Sub
    End Class

    <Serializable()>
    Partial Public Class ThangKCT 'để tách vữa lấn thép
        Public ten_cot_th As String
        Public sl_cot_th, bx_cot_th, dayBx_cot_th, by1_cot_th, by2_cot_th, dayBy_cot_th, H_cot_th As Decimal

        Public trong_luong_cot_th As Decimal

        Public KL_KCT_COT, S_KCT_COT As Decimal
        Public KL_KCT_COTs, S_KCT_COTs As String

        ''' <summary>
        ''' Stores the inputs only; KL_KCT_COT, S_KCT_COT and their text fields keep their default
        ''' values.
        ''' </summary>
        Public Sub New(ten_cot_th_ As String, sl_cot_th_ As Decimal, bx_cot_th_ As Decimal,
                       dayBx_cot_th_ As Decimal,
                       by1_cot_th_ As Decimal, by2_cot_th_ As Decimal, dayBy_cot_th_ As Decimal, H_cot_th_ As Decimal, trong_luong_cot_th_ As Decimal)
            ten_cot_th = ten_cot_th_
            sl_cot_th = sl_cot_th_
            bx_cot_th = bx_cot_th_
            dayBx_cot_th = dayBx_cot_th_
            by1_cot_th = by1_cot_th_
            by2_cot_th = by2_cot_th_

            dayBy_cot_th = dayBy_cot_th_

            H_cot_th = H_cot_th_

            trong_luong_cot_th = trong_luong_cot_th_

        End Sub

    End Class

End Module
