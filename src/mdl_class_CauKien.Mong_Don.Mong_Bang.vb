Imports Newtonsoft.Json
Partial Public Module mdl_class_CauKien
    Partial Public Class Mong_Don


        ''' <summary>
        ''' Fills the result fields and their formula strings from the inputs above. No return value
        ''' is assigned, so callers read the fields. Literals such as 0.8 and 0.2 are Double, so
        ''' these products are worked in Double and converted to Decimal on assignment.
        ''' </summary>
        Public Function KL_MD(ByVal LuaChon As Integer, ByVal Trong_luong As Decimal, ByVal Ham_luong As Decimal)
            'Đào + đắp đất móng đơn
            dao_dat_may_md = 0.8 * slmd * (((H1_md + H2_md + H3_md) / 6) * (Lx_md * Ly_md + (Lx_md + (Lx_md + H3_md)) * (Ly_md + (Ly_md + H3_md)) + (Lx_md + H3_md) * (Ly_md + H3_md)))
            ' The + operator binds tighter than &, so pieces such as Lx_md + H3_md are added
            ' before being appended, and the text shows their sum, not the two terms. The same
            ' holds for every formula string in both classes.
            dao_dat_may_mds = "80%" & "*" & slmd & "*" & "((" & H1_md & "+" & H2_md & "+" & H3_md & ")/" & 6 & ")" & "*" & "(" & Lx_md & "*" & Ly_md & "+" & "(" & Lx_md & "+" & Lx_md + H3_md & ")" & "*" & "(" & Ly_md & "+" & Ly_md + H3_md & ")" & "+" & Lx_md + H3_md & "*" & Ly_md + H3_md & ")"
            ' This is the same prismoid as the machine share. The bottom is Lx_md by Ly_md, the
            ' top is widened by H3_md each way, and the depth is H1+H2+H3; (a+b)*(c+d) is four
            ' times the mid-section area. With Lx=Ly=1, H3=0.2 and a depth of 1.2, one footing
            ' gives 0.2*(1+4.84+1.44)=1.456, split 1.1648 by machine and 0.2912 by hand.
            dao_dat_thucong_md = 0.2 * slmd * (((H1_md + H2_md + H3_md) / 6) * (Lx_md * Ly_md + (Lx_md + (Lx_md + H3_md)) * (Ly_md + (Ly_md + H3_md)) + (Lx_md + H3_md) * (Ly_md + H3_md)))
            dao_dat_thucong_mds = "20%" & "*" & slmd & "*" & "((" & H1_md & "+" & H2_md & "+" & H3_md & ")/" & 6 & ")" & "*" & "(" & Lx_md & "*" & Ly_md & "+" & "(" & Lx_md & "+" & Lx_md + H3_md & ")" & "*" & "(" & Ly_md & "+" & Ly_md + H3_md & ")" & "+" & Lx_md + H3_md & "*" & Ly_md + H3_md & ")"
            ' Backfill equals the whole excavated volume, the sum of the 80% and 20% shares.
            dap_dat_md = slmd * (((H1_md + H2_md + H3_md) / 6) * (Lx_md * Ly_md + (Lx_md + (Lx_md + H3_md)) * (Ly_md + (Ly_md + H3_md)) + (Lx_md + H3_md) * (Ly_md + H3_md)))
            dap_dat_mds = slmd & "*" & "((" & H1_md & "+" & H2_md & "+" & H3_md & ")/" & 6 & ")" & "*" & "(" & Lx_md & "*" & Ly_md & "+" & "(" & Lx_md & "+" & Lx_md + H3_md & ")" & "*" & "(" & Ly_md & "+" & Ly_md + H3_md & ")" & "+" & Lx_md + H3_md & "*" & Ly_md + H3_md & ")"
            'Ván khuôn + bê tông lót móng đơn
            VK_lot_md = (slmd * 2) * (Lx_md + 0.2 + (Ly_md + 0.2)) * btlmd
            ' The lean-layer figures add 0.2 to each plan size, and the layer thickness is btlmd.
            VK_lot_mds = slmd & "*2*" & "(" & (Lx_md + 0.2) & "+" & (Ly_md + 0.2) & ")" & "*" & btlmd
            BT_lot_md = slmd * (Lx_md + 0.2) * (Ly_md + 0.2) * btlmd
            BT_lot_mds = slmd & "*" & (Lx_md + 0.2) & "*" & (Ly_md + 0.2) & "*" & btlmd
            'Ván khuôn + bê tông móng đơn
            VK_md = slmd * ((2 * (Lx_md + Ly_md)) * H1_md + (2 * (Cx_md + Cy_md)) * H3_md)
            ' Formwork covers the base slab sides over H1_md and the neck sides over H3_md; no
            ' area is counted for H2_md.
            VK_mds = slmd & "*" & "(" & 2 & "*" & "(" & Lx_md & "+" & Ly_md & ")" & "*" & H1_md & "+" & 2 & "*" & "(" & Cx_md & "+" & Cy_md & ")" & "*" & H3_md & ")"
            Dim tl_de_dai As Decimal
            ' The base grid uses the same diameter and spacing in both directions.
            tl_de_dai = TrongLuong_ThepLuoi(slmd, Lx_md, Ly_md, fi_de_md, fi_de_md, a_de_md, a_de_md)
            Dim tl_cc_chinh As Decimal
            ' Neck bar length is 0.3 plus the full footing height plus 30*fi_cc_md/1000; for a
            ' value of 16 the last term adds 0.48.
            tl_cc_chinh = TrongLuong_ThepChinh(slmd, 0.3 + H1_md + H2_md + H3_md + (30 * fi_cc_md / 1000), sl_cc_md, fi_cc_md)
            Dim tl_cc_dai As Decimal
            ' Neck stirrups run over H1+H2+H3 around the Cx_md by Cy_md section.
            tl_cc_dai = TrongLuong_ThepDai(slmd, H1_md + H2_md + H3_md, Cx_md, Cy_md, fi_dai_cc_md, a_dai_cc_md)
            ' All three weights are computed whatever LuaChon is. A value of 1 uses their sum, 2
            ' takes Trong_luong and 3 takes Ham_luong; any other value leaves thep_md and thep_mds
            ' as they were.
            If LuaChon = 1 Then
                thep_md = tl_de_dai + tl_cc_chinh + tl_cc_dai
                thep_mds = "Thép cổ cột và thép đế móng: " & tl_de_dai & "+" & tl_cc_chinh & "+" & tl_cc_dai
            ElseIf LuaChon = 2 Then
                thep_md = Trong_luong
                thep_mds = "Thép cổ cột và thép đế móng: " & Trong_luong
            ElseIf LuaChon = 3 Then
                thep_md = Ham_luong
                thep_mds = "Thép cổ cột và thép đế móng: " & Ham_luong
            End If
            'Bê tông Móng đơn
            BT_md = slmd * (Lx_md * Ly_md * H1_md + Cx_md * Cy_md * H3_md + (H2_md / 6) * (Lx_md * Ly_md + (Lx_md + (Cx_md + 0.1)) * (Ly_md + (Cy_md + 0.1)) + (Cx_md + 0.1) * (Cy_md + 0.1)))
            ' Concrete is the slab Lx*Ly*H1, plus the neck Cx*Cy*H3, plus a frustum of height H2
            ' that tapers from Lx_md by Ly_md to (Cx_md+0.1) by (Cy_md+0.1).
            BT_mds = slmd & "*" & "(" & Lx_md & "*" & Ly_md & "*" & H1_md & "+" & Cx_md & "*" & Cy_md & "*" & H3_md & "+" & "(" & H2_md & "/" & 6 & ")" & "*" & "(" & Lx_md & "*" & Ly_md & "+" & "(" & Lx_md & "+" & (Cx_md + 0.1) & ")" & "*" & "(" & Ly_md & "+" & (Cy_md + 0.1) & ")" & "+" & (Cx_md + 0.1) & "*" & (Cy_md + 0.1) & "))"
        End Function
    End Class
    <Serializable()> Partial Public Class Mong_Bang
        Public Ten_mb As String 'Tên móng băng
        Public sl_mb As Decimal   'Số lượng móng băng
        Public slcc_mb As Decimal ' Số lượng cổ cột móng băng (tính trên 1 m trên chiều dài co, tại điểm nào có cổ cột ta cho 1)
        Public L_mb As Decimal    'Chiều dài móng băng
        Public B1_mb As Decimal   'Chiều rộng dưới móng băng
        Public B2_mb As Decimal   'Chiều rộng trên móng băng (hay chiều rộng dầm móng băng)
        Public h1_mb As Decimal   'Chiều cao nón cụt (dưới đáy nón cụt)
        Public h2_mb As Decimal   'Chiều cao trên nón cụt (hay chiều dầy đáy móng)
        Public h3_mb As Decimal   'Chiều cao dầm móng băng
        Public Hcm_mb As Decimal  'Chiều cao cổ móng băng
        Public Cx_mb As Decimal   'Kích thước cổ cột theo chiều dài L1
        Public Cy_mb As Decimal   'Kích thước cổ cột theo chiều rộng B1
        Public slFA_cc_mb As Decimal   ' Số lượng thép cổ cột móng băng theo cả phương
        Public fiFA_cc_mb As Decimal  'Đường kính cổ cột
        Public fidai_cc_mb As Decimal 'Đường kính đai cổ cột
        Public adaiFA_cc_mb As Decimal  'Khoảng cách thép đai cổ cột
        Public fiFA_de_mb As Decimal 'Đường kính thép đế móng băng theo cả phương(giả sử thép dọc theo chiều dài móng băng vả thép ngang)
        Public aFA_de_mb As Decimal 'Khoảng cách thép đế móng băng theo cả phương(giả sử thép dọc theo chiều dài móng băng vả thép ngang)
        Public slFA_dam_mb As Decimal   'Số lượng thép dầm móng băng theo cả phương
        Public fiFA_dam_mb As Decimal 'Đường kính thép chịu lực dầm móng băng
        Public fidaiFA_dam_mb As Decimal  'Đường kính đai dầm móng băng
        Public adaiFA_dam_mb As Decimal 'Khoảng cách thép đai dầm móng băng

        Public dao_dat_may_mb As Decimal    'Đào đất móng bằng bằng máy
        Public dao_dat_thucong_mb As Decimal   'Đào đất móng bằng bằng thủ công
        Public dap_dat_mb As Decimal 'đắp đất móng bằng
        Public VK_lot_mb As Decimal     'Ván khuôn lót móng bằng
        Public BT_lot_mb As Decimal     'Đổ bê tông lót móng bằng
        Public VK_mb As Decimal             'Ván khuôn móng bằng
        Public thep_mb As Decimal             'Thép móng bằng
        Public BT_mb As Decimal     'Đổ bê tông móng bằng

        Public dao_dat_may_mbs As String    'Đào đất móng bằng bằng máy
        Public dao_dat_thucong_mbs As String   'Đào đất móng bằng bằng thủ công
        Public dap_dat_mbs As String   'đắp đất móng bằng
        Public VK_lot_mbs As String     'Ván khuôn lót móng bằng
        Public BT_lot_mbs As String     'Đổ bê tông lót móng bằng
        Public VK_mbs As String             'Ván khuôn móng bằng
        Public thep_mbs As String             'Thép móng bằng
        Public BT_mbs As String     'Đổ bê tông móng bằng

        ''' <summary>
        ''' Copies each argument into its field. Results stay 0 and the strings Nothing until KL_MB
        ''' runs.
        ''' </summary>
        Public Sub New(ByVal ten_ As String, ByVal sl_ As Decimal, ByVal slcc_ As Decimal, ByVal L_ As Decimal, ByVal B1_ As Decimal, ByVal B2_ As Decimal, ByVal h1_ As Decimal, ByVal h2_ As Decimal, ByVal h3_ As Decimal, ByVal Hcm_ As Decimal, ByVal Cx_ As Decimal, ByVal Cy_ As Decimal, _
                       ByVal slFA_cc_ As Decimal, ByVal fiFA_cc_ As Decimal, ByVal fidai_cc_ As Decimal, ByVal adaiFA_cc_ As Decimal, ByVal fiFA_de_ As Decimal, ByVal aFA_de_ As Decimal, ByVal slFA_dam_ As Decimal, _
                       ByVal fiFA_dam_ As Decimal, ByVal fidaiFA_dam_ As Decimal, ByVal adaiFA_dam_ As Decimal)

            Ten_mb = ten_
            sl_mb = sl_
            slcc_mb = slcc_
            L_mb = L_
            B1_mb = B1_
            B2_mb = B2_
            h1_mb = h1_
            h2_mb = h2_
            h3_mb = h3_
            Hcm_mb = Hcm_
            Cx_mb = Cx_
            Cy_mb = Cy_
            slFA_cc_mb = slFA_cc_
            fiFA_cc_mb = fiFA_cc_
            fidai_cc_mb = fidai_cc_
            adaiFA_cc_mb = adaiFA_cc_
            fiFA_de_mb = fiFA_de_
            aFA_de_mb = aFA_de_
            slFA_dam_mb = slFA_dam_
            fiFA_dam_mb = fiFA_dam_
            fidaiFA_dam_mb = fidaiFA_dam_
            adaiFA_dam_mb = adaiFA_dam_
        End Sub

        ''' <summary>
        ''' Overwrites every result field on each call. Earth volume uses a depth of h1+h2+h3+Hcm_mb
        ''' and widens L_mb and B1_mb by Hcm_mb at the top.
        ''' </summary>
        Public Sub KL_MB()
            'Đào + đắp đất móng bằng
            dao_dat_may_mb = 0.8 * sl_mb * (((h1_mb + h2_mb + h3_mb + Hcm_mb) / 6) * (L_mb * B1_mb + (L_mb + (L_mb + Hcm_mb)) * (B1_mb + (B1_mb + Hcm_mb)) + (L_mb + Hcm_mb) * (B1_mb + Hcm_mb)))
            dao_dat_may_mbs = "80%" & "*" & sl_mb & "*" & "((" & h1_mb & "+" & h2_mb & "+" & h3_mb & "+" & Hcm_mb & ")/" & 6 & ")" & "*" & "(" & L_mb & "*" & B1_mb & "+" & "(" & L_mb & "+" & L_mb + Hcm_mb & ")" & "*" & "(" & B1_mb & "+" & B1_mb + Hcm_mb & ")" & "+" & L_mb + Hcm_mb & "*" & B1_mb + Hcm_mb & ")"
            dao_dat_thucong_mb = 0.2 * sl_mb * (((h1_mb + h2_mb + h3_mb + Hcm_mb) / 6) * (L_mb * B1_mb + (L_mb + (L_mb + Hcm_mb)) * (B1_mb + (B1_mb + Hcm_mb)) + (L_mb + Hcm_mb) * (B1_mb + Hcm_mb)))
            dao_dat_thucong_mbs = "20%" & "*" & sl_mb & "*" & "((" & h1_mb & "+" & h2_mb & "+" & h3_mb & "+" & Hcm_mb & ")/" & 6 & ")" & "*" & "(" & L_mb & "*" & B1_mb & "+" & "(" & L_mb & "+" & L_mb + Hcm_mb & ")" & "*" & "(" & B1_mb & "+" & B1_mb + Hcm_mb & ")" & "+" & L_mb + Hcm_mb & "*" & B1_mb + Hcm_mb & ")"
            dap_dat_mb = sl_mb * (((h1_mb + h2_mb + h3_mb + Hcm_mb) / 6) * (L_mb * B1_mb + (L_mb + (L_mb + Hcm_mb)) * (B1_mb + (B1_mb + Hcm_mb)) + (L_mb + Hcm_mb) * (B1_mb + Hcm_mb)))
            dap_dat_mbs = sl_mb & "*" & "((" & h1_mb & "+" & h2_mb & "+" & h3_mb & "+" & Hcm_mb & ")/" & 6 & ")" & "*" & "(" & L_mb & "*" & B1_mb & "+" & "(" & L_mb & "+" & L_mb + Hcm_mb & ")" & "*" & "(" & B1_mb & "+" & B1_mb + Hcm_mb & ")" & "+" & L_mb + Hcm_mb & "*" & B1_mb + Hcm_mb & ")"
            'Ván khuôn + bê tông lót móng bằng
            VK_lot_mb = (sl_mb * 2) * (L_mb + 0.1 + (B1_mb + 0.1)) * 0.1
            ' The strip lean layer uses a fixed thickness of 0.1 and adds 0.1 to each plan size,
            ' while the isolated footing uses btlmd and adds 0.2.
            VK_lot_mbs = sl_mb & "*2*" & "(" & (L_mb + 0.1) & "+" & (B1_mb + 0.1) & ")" & "*" & 0.1
            BT_lot_mb = sl_mb * (L_mb + 0.1) * (B1_mb + 0.1) * 0.1
            BT_lot_mbs = sl_mb & "*" & (L_mb + 0.1) & "*" & (B1_mb + 0.1) & "*" & 0.1
            'Ván khuôn + bê tông móng băng
            VK_mb = sl_mb * 2 * (L_mb + B1_mb) * h1_mb + slcc_mb * sl_mb * 2 * (Cx_mb + Cy_mb) * Hcm_mb
            ' slcc_mb*sl_mb is the total number of necks. * binds tighter than &, so the string
            ' shows the products.
            VK_mbs = sl_mb * 2 & "*" & "(" & L_mb & "+" & B1_mb & ")" & "*" & h1_mb & "+" & slcc_mb * sl_mb & "*" & 2 & "*" & "(" & Cx_mb & "+" & Cy_mb & ")" & "*" & Hcm_mb
            'Thép móng bằng
            Dim tl_cc_chinh_mb As Decimal
            ' Neck bars are counted once per neck, sl_mb*slcc_mb times. The length adds
            ' 30*fiFA_cc_mb/1000, which is 0.48 for a value of 16.
            tl_cc_chinh_mb = TrongLuong_ThepChinh(sl_mb * slcc_mb, 0.3 + h1_mb + h2_mb + h3_mb + Hcm_mb + (30 * fiFA_cc_mb / 1000), slFA_cc_mb, fiFA_cc_mb)
            Dim tl_cc_dai_mb As Decimal
            ' Neck stirrups here run only over Hcm_mb.
            tl_cc_dai_mb = TrongLuong_ThepDai(sl_mb * slcc_mb, Hcm_mb, Cx_mb, Cy_mb, fidai_cc_mb, adaiFA_cc_mb)
            Dim tl_de_dai_mb As Decimal
            tl_de_dai_mb = TrongLuong_ThepLuoi(sl_mb, L_mb, B1_mb, fiFA_de_mb, fiFA_de_mb, aFA_de_mb, aFA_de_mb)
            Dim tl_dam_chinh_mb As Decimal
            ' Beam main bars span L_mb with no added anchorage length.
            tl_dam_chinh_mb = TrongLuong_ThepChinh(sl_mb, L_mb, slFA_dam_mb, fiFA_dam_mb)
            Dim tl_dam_dai_mb As Decimal
            ' Beam stirrups pass both B2_mb and the total height h1+h2+h3, one argument more than
            ' the neck stirrup call.
            tl_dam_dai_mb = TrongLuong_ThepDai(sl_mb, L_mb, B2_mb, h1_mb + h2_mb + h3_mb, fidaiFA_dam_mb, adaiFA_dam_mb)
            thep_mb = tl_cc_chinh_mb + tl_cc_dai_mb + tl_de_dai_mb + tl_dam_chinh_mb + tl_dam_dai_mb
            thep_mbs = "Thép cổ cột và thép đế móng: " & tl_cc_chinh_mb & "+" & tl_cc_dai_mb & "+" & tl_de_dai_mb & "+" & tl_dam_chinh_mb & "+" & tl_dam_dai_mb
            'Bê tông móng bằng
            BT_mb = sl_mb * L_mb * B1_mb * h1_mb + sl_mb * slcc_mb * Cx_mb * Cy_mb * Hcm_mb + sl_mb * (h2_mb / 6) * (L_mb * B1_mb + (L_mb + (Cx_mb + 0.1)) * (B1_mb + (Cy_mb + 0.1)) + (Cx_mb + 0.1) * (Cy_mb + 0.1))
            BT_mbs = sl_mb & "*" & L_mb & "*" & B1_mb & "*" & h1_mb & "+" & sl_mb * slcc_mb & "*" & Cx_mb & "*" & Cy_mb & "*" & Hcm_mb & "+" & sl_mb & "*" & "((" & h2_mb & "/" & 6 & ")" & "*" & "(" & L_mb & "*" & B1_mb & "+" & "(" & L_mb & "+" & (Cx_mb + 0.1) & ")" & "*" & "(" & B1_mb & "+" & (Cy_mb + 0.1) & ")" & "+" & (Cx_mb + 0.1) & "*" & (Cy_mb + 0.1) & "))"

        End Sub

    End Class
End Module
