' Works out construction quantities for footings, tie beams and a tank, septic tank and basement
' group. Each calculation reads dimension fields on its object and writes two results for every
' item: a Decimal quantity, and a String that repeats the same formula with the actual numbers put
' in, so the working can be shown. Mong_Coc.KL_MC and the two Giang_mong.KL_GIANG overloads do all
' the arithmetic here. For steel they call the mdl_est weight helpers, which use 7850/10^6×π/4×φ²
' per unit length and round to 2 decimals. Nuoc_Tuhoai_Ham only stores its inputs and declares its
' result fields.
Partial Public Module mdl_class_CauKien
    Partial Public Class Mong_Coc

        ''' <summary>
        ''' Sets the footing's quantity fields and gives back no value of its own, so callers read
        ''' the fields afterwards. Excavation uses the prismoidal volume: height H_mc+Hcm_mc, base
        ''' Lx_mc×Ly_mc, and a top widened by Hcm_mc each way. With slmc 1, H_mc 1, Hcm_mc 0.5, Lx
        ''' and Ly 2: (1.5/6)×(4 + 4.5×4.5 + 2.5×2.5) = 0.25×30.5 = 7.625, split into 6.1 by machine
        ''' and 1.525 by hand.
        ''' </summary>
        Public Function KL_MC(ByVal LuaChon As Integer, ByVal Trong_luong As Decimal, ByVal Ham_luong As Decimal)
            'Dao dat
            dao_dat_may_mc = 0.8 * slmc * (((H_mc + Hcm_mc) / 6) * (Lx_mc * Ly_mc + (Lx_mc + (Lx_mc + Hcm_mc)) * (Ly_mc + (Ly_mc + Hcm_mc)) + (Lx_mc + Hcm_mc) * (Ly_mc + Hcm_mc)))

            ' The widened sides are summed before they are put into the text, so in that example
            ' (Lx_mc + Hcm_mc) appears as 2.5.
            dao_dat_may_mcs = "80%*" & slmc & "*((" & H_mc & "+" & Hcm_mc & ")/" & 6 & ")*(" & Lx_mc & "*" & Ly_mc & "+(" & Lx_mc & "+" & (Lx_mc + Hcm_mc) & ")*(" & Ly_mc & "+" & (Ly_mc + Hcm_mc) & ")+" & (Lx_mc + Hcm_mc) & "*" & (Ly_mc + Hcm_mc) & ")"

            dao_dat_thucong_mc = 0.2 * slmc * (((H_mc + Hcm_mc) / 6) * (Lx_mc * Ly_mc + (Lx_mc + (Lx_mc + Hcm_mc)) * (Ly_mc + (Ly_mc + Hcm_mc)) + (Lx_mc + Hcm_mc) * (Ly_mc + Hcm_mc)))

            dao_dat_thucong_mcs = "20%*" & slmc & "*((" & H_mc & "+" & Hcm_mc & ")/" & 6 & ")*(" & Lx_mc & "*" & Ly_mc & "+(" & Lx_mc & "+" & (Lx_mc + Hcm_mc) & ")*(" & Ly_mc & "+" & (Ly_mc + Hcm_mc) & ")+" & (Lx_mc + Hcm_mc) & "*" & (Ly_mc + Hcm_mc) & ")"
            'DAP DAT
            dap_dat_mc = slmc * (((H_mc + Hcm_mc) / 6) * (Lx_mc * Ly_mc + (Lx_mc + (Lx_mc + Hcm_mc)) * (Ly_mc + (Ly_mc + Hcm_mc)) + (Lx_mc + Hcm_mc) * (Ly_mc + Hcm_mc)))

            dap_dat_mcs = slmc & "*((" & H_mc & "+" & Hcm_mc & ")/" & 6 & ")*(" & Lx_mc & "*" & Ly_mc & "+(" & Lx_mc & "+" & (Lx_mc + Hcm_mc) & ")*(" & Ly_mc & "+" & (Ly_mc + Hcm_mc) & ")+" & (Lx_mc + Hcm_mc) & "*" & (Ly_mc + Hcm_mc) & ")"
            'Ván lót

            VK_lot_mc = slmc * 2 * ((Lx_mc + 0.1) + (Ly_mc + 0.1)) * 0.1
            ' The liner edge is 0.1 high around a pad 0.1 larger than the footing in each
            ' direction. For a 2×2 footing: 1×2×(2.1+2.1)×0.1 = 0.84.
            VK_lot_mcs = slmc & "*2*(" & Lx_mc + 0.1 & "+" & Ly_mc + 0.1 & ")*" & 0.1
            'Bê tông Lót móng
            BT_lot_mc = slmc * (Lx_mc + 0.1) * (Ly_mc + 0.1) * 0.1

            ' In VB, + binds tighter than &, so Lx_mc + 0.1 is added before concatenation and the
            ' text shows 2.1, not 2+0.1.
            BT_lot_mcs = slmc & "*" & Lx_mc + 0.1 & "*" & Ly_mc + 0.1 & "*" & 0.1
            'Ván khuôn móng 
            VK_mc = slmc * ((2 * (Lx_mc + Ly_mc) * H_mc) + (2 * (Cx_mc + Cy_mc) * Hcm_mc))

            ' Formwork is the pad sides, 2(Lx+Ly)×H_mc, plus the column stub sides,
            ' 2(Cx+Cy)×Hcm_mc.
            VK_mcs = slmc & "*(" & 2 & "*(" & Lx_mc & "+" & Ly_mc & ")*" & H_mc & "+" & 2 & "*(" & Cx_mc & "+" & Cy_mc & ")*" & Hcm_mc & ")"
            'Thép móng
            Dim thepcoc_mc As Decimal = mdl_est.TrongLuong_ThepChinh(slmc, 0.3 + H_mc + Hcm_mc + 0.3 * fiFA_cc_mc, slFA_cc_mc, fiFA_cc_mc)
            ' Ties run along Hcm_mc around the Cx_mc×Cy_mc section. The helper returns 0 when
            ' adaiFA_cc_mc is 0 rather than dividing by it.
            Dim thepdai_mc As Decimal = mdl_est.TrongLuong_ThepDai(slmc, Hcm_mc, Cx_mc, Cy_mc, fidai_cc_mc, adaiFA_cc_mc)
            ' The mesh uses the same diameter and spacing in both directions, and it contributes 0
            ' when aFA_de_mc is 0.
            Dim thepluoi_mc As Decimal = mdl_est.TrongLuong_ThepLuoi(slmc, Lx_mc, Ly_mc, fiFA_de_mc, fiFA_de_mc, aFA_de_mc, aFA_de_mc)
            ' All three weights are computed whatever the choice. LuaChon 1 sums them, while 2 and
            ' 3 store the passed value unchanged. Any other value leaves thep_mc and thep_mcs
            ' holding whatever the previous call stored.
            If LuaChon = 1 Then
                thep_mc = thepcoc_mc + thepdai_mc + thepluoi_mc
                thep_mcs = "Thép cổ cột và thép đế móng: " & thepcoc_mc & "+" & thepdai_mc & "+" & thepluoi_mc
            ElseIf LuaChon = 2 Then
                thep_mc = Trong_luong
                thep_mcs = "Thép cổ cột và thép đế móng: " & Trong_luong
            ElseIf LuaChon = 3 Then
                thep_mc = Ham_luong
                thep_mcs = "Thép cổ cột và thép đế móng: " & Ham_luong
            End If
            'Bê tông đài móng
            BT_mc = slmc * (Lx_mc * Ly_mc * H_mc + Cx_mc * Cy_mc * Hcm_mc)

            ' Concrete is the pad volume plus the stub volume, times the footing count.
            BT_mcs = slmc & "*(" & Lx_mc & "*" & Ly_mc & "*" & H_mc & "+" & Cx_mc & "*" & Cy_mc & "*" & Hcm_mc & ")"
            'Khối lượng cọc móng
            KL_coc = slmc * so_luong_coc * dai_coc

            ' The pile total is footings × piles per footing × pile length.
            KL_cocs = slmc & "*" & so_luong_coc & "*" & dai_coc
        End Function
    End Class
    ''' <summary>
    ''' Tie-beam quantities. The constructor stores all eleven inputs, then either KL_GIANG overload
    ''' fills every quantity field and its matching text field. The class is Serializable, so inputs
    ''' and results are saved together.
    ''' </summary>
    <Serializable()> Public Class Giang_mong
        Public Ten_giang As String
        ''' <summary>
        ''' Every quantity of this beam is multiplied by this count.
        ''' </summary>
        Public sl_g As Decimal
        Public L_g As Decimal
        Public h_g As Decimal
        Public b_g As Decimal
        ''' <summary>
        ''' h_xay_g and b_xay_g size the masonry under the beam. They also set the trench depth and
        ''' width and the size of the lean-concrete pad.
        ''' </summary>
        Public h_xay_g As Decimal
        Public b_xay_g As Decimal

        ''' <summary>
        ''' Bars per beam and bar diameter go to TrongLuong_ThepChinh; fidai_g and adaiFA_g are the
        ''' tie diameter and spacing.
        ''' </summary>
        Public slFA_g As Decimal
        Public fiFA_g As Decimal
        Public fidai_g As Decimal
        Public adaiFA_g As Decimal
        'Đao đất m
        Public DAO_M As Decimal
        'đào đất thủ công
        Public DAO_TC As Decimal
        'Đắp đất
        Public DAP As Decimal
        'Ván khuôn lót 
        Public VK_lot_g As Decimal
        'Bê tông lót
        Public BT_lot_g As Decimal
        'Xây gạch giằng móng
        Public Xay_gach_g As Decimal
        'Xây đá giằng móng
        Public Xay_da_g As Decimal
        'Ván khuôn móng
        Public VK_g As Decimal
        'Thép
        Public thep_g As Decimal
        'Bê tông
        Public BT_g As Decimal


        Public DAO_Ms As String
        Public DAO_TCs As String
        Public DAPs As String
        Public VK_lot_gs As String
        Public BT_lot_gs As String
        Public Xay_gach_gs As String
        Public Xay_da_gs As String
        Public VK_gs As String
        Public thep_gs As String
        Public BT_gs As String

        ''' <summary>
        ''' Only copies the arguments; every quantity stays 0 and every text stays Nothing until
        ''' KL_GIANG runs.
        ''' </summary>
        Public Sub New(ByVal ten_ As String, ByVal sl_ As Decimal, ByVal L_ As Decimal,
                       ByVal h_ As Decimal, ByVal b_ As Decimal, ByVal h_xay_ As Decimal,
                       ByVal b_xay_ As Decimal, ByVal slFA_ As Decimal, ByVal fiFA_ As Decimal,
                       ByVal fidai_ As Decimal, ByVal adaiFA_ As Decimal)
            Ten_giang = ten_
            sl_g = sl_
            L_g = L_
            h_g = h_
            b_g = b_
            h_xay_g = h_xay_
            b_xay_g = b_xay_
            slFA_g = slFA_
            fiFA_g = fiFA_
            fidai_g = fidai_
            adaiFA_g = adaiFA_
        End Sub
        ''' <summary>
        ''' Trench depth is h_g+h_xay_g+0.1 and width is b_xay_g plus 0.1 on each side; digging is
        ''' scaled by 1.3, then split 80/20. With sl 1, L 10, h 0.3, h_xay 0.5, b_xay 0.2:
        ''' 10×0.9×0.4 = 3.6, ×1.3 = 4.68, giving 3.744 by machine and 0.936 by hand.
        ''' </summary>
        Public Sub KL_GIANG()
            'Đào đất móng = 85-15
            DAO_M = 0.8 * sl_g * L_g * (h_g + h_xay_g + 0.1) * (0.1 + b_xay_g + 0.1) * 1.3
            DAO_Ms = "80%*" & sl_g & "*" & L_g & "*" & (h_g + h_xay_g + 0.1) & "*" & 0.1 + b_xay_g + 0.1 & "*" & 1.3

            DAO_TC = 0.2 * sl_g * L_g * (h_g + h_xay_g + 0.1) * (0.1 + b_xay_g + 0.1) * 1.3
            DAO_TCs = "20%*" & sl_g & "*" & L_g & "*" & (h_g + h_xay_g + 0.1) & "*" & 0.1 + b_xay_g + 0.1 & "*" & 1.3

            ' Fill uses the same trench without the 1.3 factor, giving 3.6 in that example.
            DAP = sl_g * L_g * (h_g + h_xay_g + 0.1) * (0.1 + b_xay_g + 0.1)
            DAPs = sl_g & "*" & L_g & "*" & (h_g + h_xay_g + 0.1) & "*" & 0.1 + b_xay_g + 0.1

            'Ván khuôn lót
            VK_lot_g = sl_g * 2 * ((L_g + 0.1) + (b_xay_g + 0.1)) * 0.1
            VK_lot_gs = sl_g & "*2*(" & L_g + 0.1 & "+" & b_xay_g + 0.1 & ")*" & 0.1
            'Bê tông lót
            BT_lot_g = sl_g * (L_g + 0.1) * (b_xay_g + 0.1) * 0.1

            BT_lot_gs = sl_g & "*" & L_g + 0.1 & "*" & b_xay_g + 0.1 & "*" & 0.1
            'Xây gạch giằng móng
            Xay_gach_g = sl_g * L_g * h_xay_g * b_xay_g

            ' The text lists b_xay_g before h_xay_g; the product is the same.
            Xay_gach_gs = sl_g & "*" & L_g & "*" & b_xay_g & "*" & h_xay_g
            'Xây đá
            Xay_da_g = sl_g * L_g * h_xay_g * b_xay_g

            Xay_da_gs = sl_g & "*" & L_g & "*" & b_xay_g & "*" & h_xay_g
            'Ván khuôn giằng móng
            VK_g = sl_g * 2 * (L_g + b_g) * h_g

            VK_gs = sl_g & "*2*(" & L_g & "+" & b_g & ")*" & h_g
            'Thép giằng móng
            Dim thep_chinh As Decimal = TrongLuong_ThepChinh(sl_g, L_g, slFA_g, fiFA_g)
            Dim thep_dai As Decimal = TrongLuong_ThepDai(sl_g, L_g, b_g, h_g, fidai_g, adaiFA_g)
            thep_g = thep_chinh + thep_dai

            thep_gs = "Thép Giằng móng: " & thep_chinh & "+" & thep_dai
            'Bê tông giằng mong 
            BT_g = sl_g * L_g * b_g * h_g

            BT_gs = sl_g & "*" & L_g & "*" & b_g & "*" & h_g
        End Sub
        ''' <summary>
        ''' Repeats the parameterless KL_GIANG step for step, so any formula changed in one must be
        ''' changed in the other.
        ''' </summary>
        Public Function KL_GIANG(ByVal LuaChon As Integer, ByVal Trong_luong As Decimal, ByVal Ham_luong As Decimal)
            'Đào đất móng = 85-15
            DAO_M = 0.8 * sl_g * L_g * (h_g + h_xay_g + 0.1) * (0.1 + b_xay_g + 0.1) * 1.3
            DAO_Ms = "80%*" & sl_g & "*" & L_g & "*" & (h_g + h_xay_g + 0.1) & "*" & 0.1 + b_xay_g + 0.1 & "*" & 1.3

            DAO_TC = 0.2 * sl_g * L_g * (h_g + h_xay_g + 0.1) * (0.1 + b_xay_g + 0.1) * 1.3
            DAO_TCs = "20%*" & sl_g & "*" & L_g & "*" & (h_g + h_xay_g + 0.1) & "*" & 0.1 + b_xay_g + 0.1 & "*" & 1.3

            DAP = sl_g * L_g * (h_g + h_xay_g + 0.1) * (0.1 + b_xay_g + 0.1)
            DAPs = sl_g & "*" & L_g & "*" & (h_g + h_xay_g + 0.1) & "*" & 0.1 + b_xay_g + 0.1

            'Ván khuôn lót
            VK_lot_g = sl_g * 2 * ((L_g + 0.1) + (b_xay_g + 0.1)) * 0.1
            VK_lot_gs = sl_g & "*2*(" & L_g + 0.1 & "+" & b_xay_g + 0.1 & ")*" & 0.1
            'Bê tông lót
            BT_lot_g = sl_g * (L_g + 0.1) * (b_xay_g + 0.1) * 0.1

            BT_lot_gs = sl_g & "*" & L_g + 0.1 & "*" & b_xay_g + 0.1 & "*" & 0.1
            'Xây gạch giằng móng
            Xay_gach_g = sl_g * L_g * h_xay_g * b_xay_g

            Xay_gach_gs = sl_g & "*" & L_g & "*" & b_xay_g & "*" & h_xay_g
            'Xây đá
            Xay_da_g = sl_g * L_g * h_xay_g * b_xay_g

            Xay_da_gs = sl_g & "*" & L_g & "*" & b_xay_g & "*" & h_xay_g
            'Ván khuôn giằng móng
            VK_g = sl_g * 2 * (L_g + b_g) * h_g

            VK_gs = sl_g & "*2*(" & L_g & "+" & b_g & ")*" & h_g
            'Thép giằng móng
            Dim thep_chinh As Decimal = TrongLuong_ThepChinh(sl_g, L_g, slFA_g, fiFA_g)
            Dim thep_dai As Decimal = TrongLuong_ThepDai(sl_g, L_g, b_g, h_g, fidai_g, adaiFA_g)
            ' The sum is stored before the choice is checked. So, unlike KL_MC, LuaChon values
            ' outside 1–3 keep this freshly computed weight.
            thep_g = thep_chinh + thep_dai

            thep_gs = "Thép Giằng móng: " & thep_chinh & "+" & thep_dai
            If LuaChon = 1 Then
                thep_g = thep_chinh + thep_dai
                thep_gs = "Thép Giằng móng: " & thep_chinh & "+" & thep_dai
            ElseIf LuaChon = 2 Then
                thep_g = Trong_luong
                thep_gs = "Thép Giằng móng: " & Trong_luong
            ElseIf LuaChon = 3 Then
                thep_g = Ham_luong
                thep_gs = "Thép Giằng móng: " & Ham_luong
            End If
            'Bê tông giằng mong 
            BT_g = sl_g * L_g * b_g * h_g

            ' Concrete is the b_g×h_g section along L_g, times sl_g.
            BT_gs = sl_g & "*" & L_g & "*" & b_g & "*" & h_g
        End Function
    End Class
    <Serializable()> Partial Public Class Nuoc_Tuhoai_Ham
        ''' <summary>
        ''' Inputs fall into three groups by suffix, _n, _h and _ham, matching the three groups of
        ''' result fields below.
        ''' </summary>
        Public sl_n As Decimal
        Public L_n As Decimal
        Public B_n As Decimal
        Public H_n As Decimal
        Public H_btb As Decimal
        Public H_btd As Decimal
        Public sl_h As Decimal
        Public L_h As Decimal
        Public B_h As Decimal
        Public H_h As Decimal
        Public SoLuongTang_ham As Decimal
        Public L_ham As Decimal
        Public B_ham As Decimal
        Public H_ham As Decimal
        'TÍNH KHỐI LƯỢNG NỀN BỂ nước
        Public Dao_dat_n As Decimal
        ''' <summary>
        ''' The constructor leaves these results at 0.
        ''' </summary>
        Public Dap_dat_n As Decimal
        Public vk_lot_n As Decimal
        Public bt_lot_n As Decimal
        Public bt_day_n As Decimal
        Public xay_n As Decimal
        Public trat_n As Decimal
        Public tam_dan_n As Decimal
        'BỂ NƯỚC Ở DƯỚI KHU ĐẤT HOẶC NỀN  CONSTRUCTOR
        Public Sub New(ByVal sl_n_ As Decimal, ByVal L_n_ As Decimal, ByVal B_n_ As Decimal,
                       ByVal H_n_ As Decimal, ByVal H_btb_ As Decimal, ByVal H_btd_ As Decimal,
                       ByVal sl_h_ As Decimal,
                        ByVal L_h_ As Decimal, ByVal B_h_ As Decimal, ByVal H_h_ As Decimal, ByVal SoLuongTang_ham_ As Decimal, ByVal L_ham_ As Decimal, ByVal B_ham_ As Decimal, ByVal H_ham_ As Decimal)

            ' Copies the fourteen arguments in order. All of them are Decimal, so passing two in
            ' swapped positions compiles without error.
            sl_n = sl_n_
            L_n = L_n_
            B_n = B_n_
            H_n = H_n_
            H_btb = H_btb_
            H_btd = H_btd_
            sl_h = sl_h_
            L_h = L_h_
            B_h = B_h_
            H_h = H_h_
            SoLuongTang_ham = SoLuongTang_ham_
            L_ham = L_ham_
            B_ham = B_ham_
            H_ham = H_ham_
        End Sub
        'TÍNH KHỐI LƯỢNG BỂ TỰ HOẠI
        Public Dao_dat_h As Decimal
        ''' <summary>
        ''' Also left at 0 by the constructor.
        ''' </summary>
        Public Dap_dat_h As Decimal
        Public vk_lot_h As Decimal
        Public bt_lot_h As Decimal
        Public bt_day_h As Decimal
        Public xay_h As Decimal
        Public trat_h As Decimal
        Public tam_dan_h As Decimal

        'TÍNH KHỐI LƯỢNG HẦM
        Public vk_ham As Decimal
        ''' <summary>
        ''' Basement results start at 0 like the others.
        ''' </summary>
        Public thep_ham As Decimal
        Public bt_ham As Decimal
        Public chong_tham_ham As Decimal
        Public trat_ham As Decimal

        'TÍNH TOÁN DIỄN GIẢI
        'TÍNH KHỐI LƯỢNG NỀN BỂ NƯỚC
        Public Dao_dat_ns As String
        ''' <summary>
        ''' Text forms of the results; they stay Nothing until something assigns them.
        ''' </summary>
        Public Dap_dat_ns As String
        Public vk_lot_ns As String
        Public bt_lot_ns As String
        Public bt_day_ns As String
        Public xay_ns As String
        Public trat_ns As String
        Public tam_dan_ns As String
        'TÍNH KHỐI LƯỢNG BỂ TỰ HOẠI
        Public Dao_dat_hs As String
        Public Dap_dat_hs As String
        Public vk_lot_hs As String
        Public bt_lot_hs As String
        Public bt_day_hs As String
        Public xay_hs As String
        Public trat_hs As String
        Public tam_dan_hs As String
        'TÍNH KHỐI LƯỢNG HẦM
        Public vk_hams As String
        ''' <summary>
        ''' Basement texts likewise start as Nothing.
        ''' </summary>
        Public thep_hams As String
        Public bt_hams As String
        Public chong_tham_hams As String
        Public trat_hams As String
    End Class
End Module
