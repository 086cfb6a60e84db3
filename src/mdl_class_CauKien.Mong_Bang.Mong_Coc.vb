' Computes quantities for two footing types: excavation split 80/20 between machine and hand,
' backfill, lean-concrete lining and its formwork, footing formwork, reinforcement weight,
' concrete and, for pile caps, total pile length. Each method reads the dimension fields of its
' own object. It writes every numeric result into a field and fills a matching string field that
' spells out the formula with the actual numbers, for printing. Reinforcement weights come from
' the TrongLuong_ThepChinh, TrongLuong_ThepDai and TrongLuong_ThepLuoi helpers. Result fields
' reflect the inputs only as of the last call to KL_MB or KL_MC.
Partial Public Module mdl_class_CauKien

    Partial Public Class Mong_Bang
#Region " Khai báo "

#End Region

        ''' <summary>
        ''' Results go into fields rather than a return value. LuaChon picks the steel source: 1
        ''' sums the computed bars, 2 takes Trong_luong, 3 takes Ham_luong. Any other value leaves
        ''' thep_mb and thep_mbs unchanged.
        ''' </summary>
        Public Function KL_MB(ByVal LuaChon As Integer, ByVal Trong_luong As Decimal, ByVal Ham_luong As Decimal)

            ' Prismoid volume (h/6)*(bottom + (sum of lengths)*(sum of widths) + top), with the
            ' top enlarged by Hcm_mb each way. Example: h1+h2+h3=0.9, Hcm=0.3, L=2, B1=1.5 gives
            ' 0.2*(3+4.3*3.3+2.3*1.8)=4.266, and 80% of that is 3.4128.
            dao_dat_may_mb = 0.8 * sl_mb * (((h1_mb + h2_mb + h3_mb + Hcm_mb) / 6) * (L_mb * B1_mb + (L_mb + (L_mb + Hcm_mb)) * (B1_mb + (B1_mb + Hcm_mb)) + (L_mb + Hcm_mb) * (B1_mb + Hcm_mb)))
            ' Because + binds tighter than &, L_mb + Hcm_mb is added numerically and printed as
            ' one summed value.
            dao_dat_may_mbs = "80%*" & sl_mb & "*((" & h1_mb & "+" & h2_mb & "+" & h3_mb & "+" & Hcm_mb & ")/" & 6 & ")*(" & L_mb & "*" & B1_mb & "+(" & L_mb & "+" & L_mb + Hcm_mb & ")*(" & B1_mb & "+" & B1_mb + Hcm_mb & ")+" & L_mb + Hcm_mb & "*" & B1_mb + Hcm_mb & ")"

            ' The hand share is the same volume at 20%, so the two parts add back to the full
            ' excavation.
            dao_dat_thucong_mb = 0.2 * sl_mb * (((h1_mb + h2_mb + h3_mb + Hcm_mb) / 6) * (L_mb * B1_mb + (L_mb + (L_mb + Hcm_mb)) * (B1_mb + (B1_mb + Hcm_mb)) + (L_mb + Hcm_mb) * (B1_mb + Hcm_mb)))
            dao_dat_thucong_mbs = "20%*" & sl_mb & "*((" & h1_mb & "+" & h2_mb & "+" & h3_mb & "+" & Hcm_mb & ")/" & 6 & ")*(" & L_mb & "*" & B1_mb & "+(" & L_mb & "+" & L_mb + Hcm_mb & ")*(" & B1_mb & "+" & B1_mb + Hcm_mb & ")+" & L_mb + Hcm_mb & "*" & B1_mb + Hcm_mb & ")"

            ' Backfill is taken as the whole excavated volume, 4.266 in the example above.
            dap_dat_mb = sl_mb * (((h1_mb + h2_mb + h3_mb + Hcm_mb) / 6) * (L_mb * B1_mb + (L_mb + (L_mb + Hcm_mb)) * (B1_mb + (B1_mb + Hcm_mb)) + (L_mb + Hcm_mb) * (B1_mb + Hcm_mb)))
            dap_dat_mbs = sl_mb & "*((" & h1_mb & "+" & h2_mb & "+" & h3_mb & "+" & Hcm_mb & ")/" & 6 & ")*(" & L_mb & "*" & B1_mb & "+(" & L_mb & "+" & L_mb + Hcm_mb & ")*(" & B1_mb & "+" & B1_mb + Hcm_mb & ")+" & L_mb + Hcm_mb & "*" & B1_mb + Hcm_mb & ")"

            ' The lining pad is 0.1 larger than the footing in plan and 0.1 deep. With L=2 and
            ' B1=1.5 its side forms come to 2*(2.1+1.6)*0.1=0.74.
            VK_lot_mb = sl_mb * 2 * (L_mb + 0.1 + (B1_mb + 0.1)) * 0.1
            VK_lot_mbs = sl_mb & "*2*(" & L_mb + 0.1 & "+" & B1_mb + 0.1 & ")*" & 0.1

            ' Same pad as a volume: 2.1*1.6*0.1=0.336 in the example.
            BT_lot_mb = sl_mb * (L_mb + 0.1) * (B1_mb + 0.1) * 0.1
            BT_lot_mbs = sl_mb & "*" & L_mb + 0.1 & "*" & B1_mb + 0.1 & "*" & 0.1

            ' Base forms cover only the h1 band. Neck forms are counted once for each of the
            ' slcc_mb necks on every footing.
            VK_mb = sl_mb * 2 * (L_mb + B1_mb) * h1_mb + slcc_mb * sl_mb * 2 * (Cx_mb + Cy_mb) * Hcm_mb
            VK_mbs = sl_mb * 2 & "*(" & L_mb & "+" & B1_mb & ")*" & h1_mb & "+" & slcc_mb * sl_mb & "*" & 2 & "*(" & Cx_mb & "+" & Cy_mb & ")*" & Hcm_mb

            'TÍNH THÉP
            Dim thep_cc_chinh As Decimal = TrongLuong_ThepChinh(sl_mb * slcc_mb, 0.3 + h1_mb + h2_mb + h3_mb + Hcm_mb + (30 * fiFA_cc_mb / 1000), slFA_cc_mb, fiFA_cc_mb)
            ' Neck bars are counted per neck, so the count is footings times necks. The main bars
            ' above run 0.3 plus the full depth plus 30 diameters divided by 1000.
            Dim thep_cc_dai As Decimal = TrongLuong_ThepDai(sl_mb * slcc_mb, Hcm_mb, Cx_mb, Cy_mb, fidai_cc_mb, adaiFA_cc_mb)
            ' The bottom mesh uses one diameter and one spacing in both directions.
            Dim thep_luoi As Decimal = TrongLuong_ThepLuoi(sl_mb, L_mb, B1_mb, fiFA_de_mb, fiFA_de_mb, aFA_de_mb, aFA_de_mb)
            Dim thep_dam_chinh As Decimal = TrongLuong_ThepChinh(sl_mb, L_mb, slFA_dam_mb, fiFA_dam_mb)
            ' Beam stirrups use section B2_mb by the total depth h1+h2+h3.
            Dim thep_dam_dai As Decimal = TrongLuong_ThepDai(sl_mb, L_mb, B2_mb, h1_mb + h2_mb + h3_mb, fidaiFA_dam_mb, adaiFA_dam_mb)

            If LuaChon = 1 Then '---> Tính Thép theo kết cấu 
                thep_mb = thep_cc_chinh + thep_cc_dai + thep_luoi + thep_dam_chinh + thep_dam_dai
                thep_mbs = "Thép cổ cột và thép đế móng: " & thep_cc_chinh & "+" & thep_cc_dai & "+" & thep_luoi & "+" & thep_dam_chinh & "+" & thep_dam_dai
            ElseIf LuaChon = 2 Then          '---> Thép theo trọng lượng 
                thep_mb = Trong_luong
                thep_mbs = "Thép cổ cột và thép đế móng: " & Trong_luong
            ElseIf LuaChon = 3 Then          '---> Thép theo hàm lượng
                ' The content value is stored as given, with no scaling by concrete volume.
                thep_mb = Ham_luong
                thep_mbs = "Thép cổ cột và thép đế móng: " & Ham_luong
            End If

            ' The third term is a prismoid of height h2, one per footing, that tapers from L x B1
            ' to the neck section plus 0.1 on each side.
            BT_mb = sl_mb * L_mb * B1_mb * h1_mb + sl_mb * slcc_mb * Cx_mb * Cy_mb * Hcm_mb + sl_mb * (h2_mb / 6) * (L_mb * B1_mb + (L_mb + (Cx_mb + 0.1)) * (B1_mb + (Cy_mb + 0.1)) + (Cx_mb + 0.1) * (Cy_mb + 0.1))
            BT_mbs = sl_mb & "*" & L_mb & "*" & B1_mb & "*" & h1_mb & "+" & sl_mb * slcc_mb & "*" & Cx_mb & "*" & Cy_mb & "*" & Hcm_mb & "+" & sl_mb & "*((" & h2_mb & "/" & 6 & ")*(" & L_mb & "*" & B1_mb & "+(" & L_mb & "+" & Cx_mb + 0.1 & ")*(" & B1_mb & "+" & Cy_mb + 0.1 & ")+" & Cx_mb + 0.1 & "*" & Cy_mb + 0.1 & "))"
        End Function
    End Class

    <Serializable()>
    Partial Public Class Mong_Coc
#Region " Khái báo biến "
        Public Ten_mc As String '------> Tên Kết cấu
        Public slmc As Decimal '-----> Số lượng mong
        Public so_luong_coc As Decimal  '------> Số lượng cọc
        Public dai_coc As Decimal  '-----> Chiều dài cọc
        Public Lx_mc As Decimal   '------> Chiều Dài Móng 
        Public Ly_mc As Decimal   '------> Chiều Rộng Móng 
        Public H_mc As Decimal  '----->  Chiều Cao Móng phần 1
        Public Hcm_mc As Decimal    '-----> Chiều Cao Cổ Móng 
        Public Cx_mc As Decimal   '------> Chiều Dài Cổ Móng 
        Public Cy_mc As Decimal    '------> Chiều Rộng Cổ Móng 
        Public slFA_cc_mc As Decimal '--> Tổng Số Lượng thép cột
        Public fiFA_cc_mc As Decimal    '--> Đường kính thép cột
        Public fidai_cc_mc As Decimal    '-----> Đường kính thép đai
        Public adaiFA_cc_mc As Decimal    '-----> Khoảng cách thép đai
        Public fiFA_de_mc As Decimal    '-----> Đường kính thép đáy móng
        Public aFA_de_mc As Decimal    '-----> Khoảng cách thép đáy móng
        Public dao_dat_may_mc As Decimal    '-----> Đào đất máy
        Public dao_dat_thucong_mc As Decimal    '-----> Đào đất thủ công
        Public dap_dat_mc As Decimal    '-----> Đắp đất
        Public VK_lot_mc As Decimal    '-----> Ván khuôn lót đáy móng
        Public BT_lot_mc As Decimal    '-----> Bê tông lót đáy móng
        Public VK_mc As Decimal    '-----> Ván khuôn móng
        Public thep_mc As Decimal
        Public BT_mc As Decimal

        ''' <summary>
        ''' Total pile length, filled by KL_MC.
        ''' </summary>
        Public KL_coc As Decimal
#End Region

#Region " Khai báo chuỗi để in "
        Public dao_dat_may_mcs As String
        Public dao_dat_thucong_mcs As String
        Public dap_dat_mcs As String
        Public VK_lot_mcs As String
        Public BT_lot_mcs As String
        Public VK_mcs As String
        Public thep_mcs As String
        Public BT_mcs As String
        Public KL_cocs As String
#End Region

#Region "Nhập liệu"
        ''' <summary>
        ''' Only copies the inputs. Every result and print string stays at its default until KL_MC
        ''' runs.
        ''' </summary>
        Public Sub New(ByVal ten_ As String, ByVal sl_ As Decimal, ByVal so_luong_ As Decimal,
                            ByVal dai_ As Decimal, ByVal Lx_ As Decimal, ByVal Ly_ As Decimal, ByVal H_ As Decimal,
                            ByVal Hcm_ As Decimal, ByVal Cx_ As Decimal, ByVal Cy_ As Decimal, ByVal slFA_cc_ As Decimal,
                            ByVal fiFA_cc_ As Decimal, ByVal fidai_cc_ As Decimal, ByVal adaiFA_cc_ As Decimal,
                            ByVal fiFA_de_ As Decimal, ByVal aFA_de_ As Decimal)

            Ten_mc = ten_
            slmc = sl_
            so_luong_coc = so_luong_
            dai_coc = dai_
            Lx_mc = Lx_
            Ly_mc = Ly_
            H_mc = H_
            Hcm_mc = Hcm_
            Cx_mc = Cx_
            Cy_mc = Cy_
            slFA_cc_mc = slFA_cc_
            fiFA_cc_mc = fiFA_cc_
            fidai_cc_mc = fidai_cc_
            adaiFA_cc_mc = adaiFA_cc_
            fiFA_de_mc = fiFA_de_
            aFA_de_mc = aFA_de_
        End Sub
#End Region

#Region "Phương thức"
        ''' <summary>
        ''' Same quantity set as KL_MB, but with a single block plus one neck per pile cap, and
        ''' steel always computed from bars.
        ''' </summary>
        Public Sub KL_MC()
            ' Excavation depth is H_mc+Hcm_mc, and the top opening is enlarged by Hcm_mc in each
            ' direction.
            dao_dat_may_mc = 0.8 * slmc * (((H_mc + Hcm_mc) / 6) * (Lx_mc * Ly_mc + (Lx_mc + (Lx_mc + Hcm_mc)) * (Ly_mc + (Ly_mc + Hcm_mc)) + (Lx_mc + Hcm_mc) * (Ly_mc + Hcm_mc)))
            dao_dat_may_mcs = "80%*" & slmc & "*((" & H_mc & "+" & Hcm_mc & ")/" & 6 & ")*(" & Lx_mc & "*" & Ly_mc & "+(" & Lx_mc & "+" & Lx_mc + Hcm_mc & ")*(" & Ly_mc & "+" & Ly_mc + Hcm_mc & ")+" & Lx_mc + Hcm_mc & "*" & Ly_mc + Hcm_mc & ")"

            dao_dat_thucong_mc = 0.2 * slmc * (((H_mc + Hcm_mc) / 6) * (Lx_mc * Ly_mc + (Lx_mc + (Lx_mc + Hcm_mc)) * (Ly_mc + (Ly_mc + Hcm_mc)) + (Lx_mc + Hcm_mc) * (Ly_mc + Hcm_mc)))
            dao_dat_thucong_mcs = "20%*" & slmc & "*((" & H_mc & "+" & Hcm_mc & ")/" & 6 & ")*(" & Lx_mc & "*" & Ly_mc & "+(" & Lx_mc & "+" & Lx_mc + Hcm_mc & ")*(" & Ly_mc & "+" & Ly_mc + Hcm_mc & ")+" & Lx_mc + Hcm_mc & "*" & Ly_mc + Hcm_mc & ")"

            dap_dat_mc = slmc * (((H_mc + Hcm_mc) / 6) * (Lx_mc * Ly_mc + (Lx_mc + (Lx_mc + Hcm_mc)) * (Ly_mc + (Ly_mc + Hcm_mc)) + (Lx_mc + Hcm_mc) * (Ly_mc + Hcm_mc)))
            dap_dat_mcs = slmc & "*((" & H_mc & "+" & Hcm_mc & ")/" & 6 & ")*(" & Lx_mc & "*" & Ly_mc & "+(" & Lx_mc & "+" & Lx_mc + Hcm_mc & ")*(" & Ly_mc & "+" & Ly_mc + Hcm_mc & ")+" & Lx_mc + Hcm_mc & "*" & Ly_mc + Hcm_mc & ")"

            VK_lot_mc = slmc * 2 * (Lx_mc + 0.1 + (Ly_mc + 0.1)) * 0.1
            VK_lot_mcs = slmc & "*2*(" & Lx_mc + 0.1 & "+" & Ly_mc + 0.1 & ")*" & 0.1

            BT_lot_mc = slmc * (Lx_mc + 0.1) * (Ly_mc + 0.1) * 0.1
            BT_lot_mcs = slmc & "*" & Lx_mc + 0.1 & "*" & Ly_mc + 0.1 & "*" & 0.1

            ' Forms cover the cap sides over H_mc and the neck sides over Hcm_mc, all multiplied
            ' by slmc.
            VK_mc = slmc * (2 * (Lx_mc + Ly_mc) * H_mc + 2 * (Cx_mc + Cy_mc) * Hcm_mc)
            VK_mcs = slmc & "*(" & 2 & "*(" & Lx_mc & "+" & Ly_mc & ")*" & H_mc & "+" & 2 & "*(" & Cx_mc & "+" & Cy_mc & ")*" & Hcm_mc & ")"

            ' The bar count passed is slmc, one neck per cap. Bar length adds 0.3 and 0.3 times
            ' the bar diameter to the cap and neck heights.
            Dim thep_chinh As Decimal = TrongLuong_ThepChinh(slmc, 0.3 + H_mc + Hcm_mc + 0.3 * fiFA_cc_mc, slFA_cc_mc, fiFA_cc_mc)
            Dim thep_dai As Decimal = TrongLuong_ThepDai(slmc, Hcm_mc, Cx_mc, Cy_mc, fidai_cc_mc, adaiFA_cc_mc)
            Dim thep_luoi As Decimal = TrongLuong_ThepLuoi(slmc, Lx_mc, Ly_mc, fiFA_de_mc, fiFA_de_mc, aFA_de_mc, aFA_de_mc)
            thep_mc = thep_chinh + thep_dai + thep_luoi
            thep_mcs = "Thép cổ cột và thép đế móng: " & thep_chinh & "+" & thep_dai & "+" & thep_luoi

            ' Concrete is two rectangular boxes, cap and neck, with no sloped part.
            BT_mc = slmc * (Lx_mc * Ly_mc * H_mc + Cx_mc * Cy_mc * Hcm_mc)
            BT_mcs = slmc & "*(" & Lx_mc & "*" & Ly_mc & "*" & H_mc & "+" & Cx_mc & "*" & Cy_mc & "*" & Hcm_mc & ")"

            ' Example: 4 caps with 6 piles of 12 each give 288.
            KL_coc = slmc * so_luong_coc * dai_coc
            KL_cocs = slmc & "*" & so_luong_coc & "*" & dai_coc

        End Sub
#End Region

    End Class
End Module
