Partial Public Module mdl_class_CauKien

#Region "Mong"
    <Serializable>
    Partial Public Class Mong_Don 'bien tam trong bảng tính
        'I. Input
        Public Ten_md As String
        Public slmd, btlmd, Lx_md, Ly_md, H1_md, H2_md, H3_md, Cx_md, Cy_md As Decimal
        Public fi_de_md, a_de_md, sl_cc_md, fi_cc_md, fi_dai_cc_md, a_dai_cc_md As Decimal

        'II. ouput
        Public dao_dat_may_md, dao_dat_thucong_md, dap_dat_md, VK_lot_md, BT_lot_md As Decimal
        Public VK_md, thep_md, BT_md As Decimal
        Public dao_dat_may_mds, dao_dat_thucong_mds, dap_dat_mds, VK_lot_mds, BT_lot_mds As String
        Public VK_mds, thep_mds, BT_mds As String

        ''' <summary>
        ''' Only stores the inputs. Every output field stays zero or Nothing until KL_MD is called,
        ''' so KL_MD must be called again after any input changes.
        ''' </summary>
        Public Sub New(ByVal ten_ As String, ByVal sl_ As Decimal, ByVal btl_ As Decimal _
                       , ByVal Lx_ As Decimal, ByVal Ly_ As Decimal, ByVal H1_ As Decimal, ByVal H2_ As Decimal, ByVal H3_ As Decimal _
                       , ByVal Cx_ As Decimal, ByVal Cy_ As Decimal, ByVal fi_de_ As Decimal, ByVal a_de_ As Decimal _
                       , ByVal sl_cc_ As Decimal, ByVal fi_cc_ As Decimal, ByVal fi_dai_cc_ As Decimal, ByVal a_dai_cc_ As Decimal)
            Ten_md = ten_
            slmd = sl_
            btlmd = btl_
            Lx_md = Lx_
            Ly_md = Ly_
            H1_md = H1_
            H2_md = H2_
            H3_md = H3_
            Cx_md = Cx_
            Cy_md = Cy_
            fi_de_md = fi_de_
            a_de_md = a_de_
            sl_cc_md = sl_cc_
            fi_cc_md = fi_cc_
            fi_dai_cc_md = fi_dai_cc_
            a_dai_cc_md = a_dai_cc_
        End Sub
        ''' <summary>
        ''' Fills each numeric output together with a matching string that spells out the same
        ''' formula with the inputs in place. Any change to a formula must be made in both lines of
        ''' its pair. Because &amp; binds more loosely than +, pieces such as Lx_md + H3_md appear
        ''' in the strings as already-summed numbers.
        ''' </summary>
        Public Sub KL_MD()
            ' Prismoid volume over the height H1+H2+H3, with base Lx*Ly and top (Lx+H3)*(Ly+H3).
            ' The middle product equals four times the mid-section area. Example: Lx=Ly=1 and
            ' H1=H2=H3=0.5 gives 1.5/6*(1+6.25+2.25)=2.375, of which 80% is 1.9.
            dao_dat_may_md = 0.8 * slmd * (((H1_md + H2_md + H3_md) / 6) * (Lx_md * Ly_md + (Lx_md + (Lx_md + H3_md)) * (Ly_md + (Ly_md + H3_md)) + (Lx_md + H3_md) * (Ly_md + H3_md)))
            dao_dat_may_mds = "80%*" & slmd & "*((" & H1_md & "+" & H2_md & "+" & H3_md & ")/" & 6 & ")*(" & Lx_md & "*" & Ly_md & "+(" & Lx_md & "+" & Lx_md + H3_md & ")*(" & Ly_md & "+" & Ly_md + H3_md & ")+" & Lx_md + H3_md & "*" & Ly_md + H3_md & ")"
            ' Same volume as the machine share, but taking the remaining 20%. With the example
            ' above this gives 0.475, so the two shares add up to the full volume.
            dao_dat_thucong_md = 0.2 * slmd * (((H1_md + H2_md + H3_md) / 6) * (Lx_md * Ly_md + (Lx_md + (Lx_md + H3_md)) * (Ly_md + (Ly_md + H3_md)) + (Lx_md + H3_md) * (Ly_md + H3_md)))
            dao_dat_thucong_mds = "20%*" & slmd & "*((" & H1_md & "+" & H2_md & "+" & H3_md & ")/" & 6 & ")*(" & Lx_md & "*" & Ly_md & "+(" & Lx_md & "+" & Lx_md + H3_md & ")*(" & Ly_md & "+" & Ly_md + H3_md & ")+" & Lx_md + H3_md & "*" & Ly_md + H3_md & ")"
            ' The fill is the full excavated volume with no split, so it equals machine plus
            ' manual excavation.
            dap_dat_md = slmd * (((H1_md + H2_md + H3_md) / 6) * (Lx_md * Ly_md + (Lx_md + (Lx_md + H3_md)) * (Ly_md + (Ly_md + H3_md)) + (Lx_md + H3_md) * (Ly_md + H3_md)))
            dap_dat_mds = slmd & "*((" & H1_md & "+" & H2_md & "+" & H3_md & ")/" & 6 & ")*(" & Lx_md & "*" & Ly_md & "+(" & Lx_md & "+" & Lx_md + H3_md & ")*(" & Ly_md & "+" & Ly_md + H3_md & ")+" & Lx_md + H3_md & "*" & Ly_md + H3_md & ")"
            ' Perimeter of the lower layer, enlarged by 0.2 in each direction, times its thickness
            ' btlmd. Example: Lx=1, Ly=1.2 and btlmd=0.1 give 2*(1.2+1.4)*0.1=0.52 per footing.
            VK_lot_md = slmd * 2 * (Lx_md + 0.2 + (Ly_md + 0.2)) * btlmd
            VK_lot_mds = slmd & "*2*(" & (Lx_md + 0.2) & "+" & (Ly_md + 0.2) & ")*" & btlmd
            ' Plan area of the same enlarged layer times btlmd. The example above gives
            ' 1.2*1.4*0.1=0.168.
            BT_lot_md = slmd * (Lx_md + 0.2) * (Ly_md + 0.2) * btlmd
            BT_lot_mds = slmd & "*" & Lx_md + 0.2 & "*" & Ly_md + 0.2 & "*" & btlmd
            ' Formwork covers only the sides of the H1 slab and of the Cx by Cy neck over H3. The
            ' H2 part gets no formwork term.
            VK_md = slmd * (2 * (Lx_md + Ly_md) * H1_md + 2 * (Cx_md + Cy_md) * H3_md)
            VK_mds = slmd & "*(" & 2 & "*(" & Lx_md & "+" & Ly_md & ")*" & H1_md & "+" & 2 & "*(" & Cx_md & "+" & Cy_md & ")*" & H3_md & ")"
            Dim thep_luoi As Decimal = TrongLuong_ThepLuoi(slmd, Lx_md, Ly_md, fi_de_md, fi_de_md, a_de_md, a_de_md)
            ' Bar length is the total height plus 0.3 plus 30 bar diameters. The /1000 treats
            ' fi_cc_md as millimetres, so fi 16 adds 0.48.
            Dim thep_chinh As Decimal = TrongLuong_ThepChinh(slmd, 0.3 + H1_md + H2_md + H3_md + 30 * fi_cc_md / 1000, sl_cc_md, fi_cc_md)
            Dim thep_dai As Decimal = TrongLuong_ThepDai(slmd, H1_md + H2_md + H3_md, Cx_md, Cy_md, fi_dai_cc_md, a_dai_cc_md)
            thep_md = thep_luoi + thep_chinh + thep_dai
            ' Unlike the other strings, this one lists the three computed steel weights rather
            ' than a formula.
            thep_mds = "Thép cổ cột và thép đế móng: " & thep_luoi & "+" & thep_chinh & "+" & thep_dai
            ' Slab plus neck, plus a prismoid over H2 between the slab plan Lx*Ly and the neck
            ' enlarged by 0.1 per side. Example: Lx=Ly=1, Cx=Cy=0.2, H1=H2=H3=0.5 gives
            ' 0.5+0.02+0.5/6*(1+1.3*1.3+0.09)=0.7017.
            BT_md = slmd * (Lx_md * Ly_md * H1_md + Cx_md * Cy_md * H3_md + H2_md / 6 * (Lx_md * Ly_md + (Lx_md + (Cx_md + 0.1)) * (Ly_md + (Cy_md + 0.1)) + (Cx_md + 0.1) * (Cy_md + 0.1)))
            BT_mds = slmd & "*(" & Lx_md & "*" & Ly_md & "*" & H1_md & "+" & Cx_md & "*" & Cy_md & "*" & H3_md & "+(" & H2_md & "/" & 6 & ")*(" & Lx_md & "*" & Ly_md & "+(" & Lx_md & "+" & Cx_md + 0.1 & ")*(" & Ly_md & "+" & Cy_md + 0.1 & ")+" & Cx_md + 0.1 & "*" & Cy_md + 0.1 & "))"

        End Sub

    End Class

#End Region

End Module
