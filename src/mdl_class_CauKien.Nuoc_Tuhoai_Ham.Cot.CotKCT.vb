' Computes volumes, areas and steel weights for building parts, and stores each result twice: as a
' number and as a text formula that spells out the same arithmetic. KL_NUOC_TUHOAI_HAM reads the
' instance's dimension fields for the _n and _h groups and the basement part, then overwrites all
' paired result fields in one pass, so the dimensions must be set before it is called. Cot takes
' its dimensions in the constructor, and either KL_COT overload then fills its formwork, steel and
' concrete fields and their text forms. CotKCT only holds inputs and result fields.
Imports System.Web.Script.Serialization
Partial Public Module mdl_class_CauKien
    Partial Public Class Nuoc_Tuhoai_Ham

        Public Sub KL_NUOC_TUHOAI_HAM()
            ' Dap_dat_n is always a third of Dao_dat_n. Example: sl_n=1, L_n=2, B_n=1, H_n=1.5
            ' gives 1.3*3 = 3.9, so Dap_dat_n is 1.3.
            Dao_dat_n = 1.3 * sl_n * L_n * B_n * H_n
            Dap_dat_n = 1.3 * sl_n * L_n * B_n * H_n / 3
            ' Takes the perimeter of a footprint widened by 0.1 on each side and multiplies it by
            ' 0.1. With L_n=2, B_n=1 and sl_n=1 this gives 2*(2.1+1.1)*0.1 = 0.64, and bt_lot_n on
            ' the next line gives 2.1*1.1*0.1 = 0.231.
            vk_lot_n = sl_n * 2 * (L_n + 0.1 + (B_n + 0.1)) * 0.1
            bt_lot_n = sl_n * (L_n + 0.1) * (B_n + 0.1) * 0.1
            bt_day_n = sl_n * L_n * B_n * H_btb
            ' Both lines start from the side area 2*(L_n+B_n)*H_n. xay_n multiplies it by 0.22 and
            ' trat_n doubles it.
            xay_n = sl_n * 2 * (L_n + B_n) * H_n * 0.22
            trat_n = sl_n * 2 * (L_n + B_n) * H_n * 2
            tam_dan_n = sl_n * L_n * B_n * H_btd

            Dao_dat_h = sl_h * 1.3 * L_h * B_h * H_h
            Dap_dat_h = sl_h * (1.3 * L_h * B_h * H_h) / 3
            vk_lot_h = sl_h * 2 * (L_h + 0.1 + (B_h + 0.1)) * 0.1
            bt_lot_h = sl_h * (L_h + 0.1) * (B_h + 0.1) * 0.1
            bt_day_h = sl_h * L_h * B_h * H_btb
            ' The _h group uses 3*(L_h+B_h) where the _n group uses 2*(L_n+B_n), so its side area
            ' and both results grow by half for equal dimensions.
            xay_h = sl_h * 3 * (L_h + B_h) * H_h * 0.22
            trat_h = sl_h * 3 * (L_h + B_h) * H_h * 2
            tam_dan_h = sl_h * L_h * B_h * H_btd

            ' vk, thep and bt start at zero and are read back after the call. chong_tham_ham takes
            ' vk unchanged and trat_ham takes half of it.
            Dim vk, thep, bt As Decimal
            Call Tinh_VK_THEP_BT_Ham(SoLuongTang_ham, L_ham, B_ham, H_ham, vk, thep, bt)
            vk_ham = vk
            thep_ham = thep
            bt_ham = bt
            chong_tham_ham = vk
            trat_ham = vk / 2

            ' Each formula string lists the same factors, in the same order, as its numeric line
            ' above. Numbers become text through the current culture's format.
            Dao_dat_ns = 1.3 & "*" & sl_n & "*" & L_n & "*" & B_n & "*" & H_n
            ' Here 1.3*sl_n is multiplied before it is joined, so sl_n=2 yields "(2.6*...)/3"
            ' rather than the separate factors used in Dao_dat_ns.
            Dap_dat_ns = "(" & 1.3 * sl_n & "*" & L_n & "*" & B_n & "*" & H_n & ")/" & 3
            ' + binds tighter than &, so L_n + 0.1 appears as one number. With sl_n=1, L_n=2 and
            ' B_n=1 the text reads "1*2*(2.1+1.1)*0.1".
            vk_lot_ns = sl_n & "*2*(" & L_n + 0.1 & "+" & B_n + 0.1 & ")*" & 0.1
            bt_lot_ns = sl_n & "*" & L_n + 0.1 & "*" & B_n + 0.1 & "*" & 0.1
            bt_day_ns = sl_n & "*" & L_n & "*" & B_n & "*" & H_btb
            xay_ns = sl_n & "*" & 2 & "*(" & L_n & "+" & B_n & ")*" & H_n & "*" & 0.22
            trat_ns = sl_n & "*" & 2 & "*(" & L_n & "+" & B_n & ")*" & H_n & "*" & 2
            tam_dan_ns = sl_n & "*" & L_n & "*" & B_n & "*" & H_btd


            Dao_dat_hs = sl_h & "*" & 1.3 & "*" & L_h & "*" & B_h & "*" & H_h
            ' No parentheses are needed because * and / evaluate left to right, so the text still
            ' equals Dap_dat_h.
            Dap_dat_hs = sl_h & "*" & 1.3 & "*" & L_h & "*" & B_h & "*" & H_h & "/" & 3
            vk_lot_hs = sl_h & "*2*(" & L_h + 0.1 & "+" & B_h + 0.1 & ")*" & 0.1
            bt_lot_hs = sl_h & "*" & L_h + 0.1 & "*" & B_h + 0.1 & "*" & 0.1
            bt_day_hs = sl_h & "*" & L_h & "*" & B_h & "*" & H_btb
            xay_hs = sl_h & "*" & 3 & "*(" & L_h & "+" & B_h & ")*" & H_h & "*" & 0.22
            trat_hs = sl_h & "*" & 3 & "*(" & L_h & "+" & B_h & ")*" & H_h & "*" & 2
            tam_dan_hs = sl_h & "*" & L_h & "*" & B_h & "*" & H_btd

            ' The basement text fields receive the computed values instead of a formula, because
            ' its inputs are not spelled out here.
            vk_hams = vk
            thep_hams = thep
            bt_hams = bt
            chong_tham_hams = vk
            trat_hams = vk / 2
        End Sub
    End Class
    <Serializable>
    Public Class Cot
        Public ten_cot As String
        Public Soluong_cot As Decimal
        Public H_cot As Decimal
        Public X_cot As Decimal
        Public Y_cot As Decimal
        Public SL_Fa_cot As Decimal
        Public Phi_Fa_cot As Decimal
        Public phi_Fa_cot1 As Decimal
        Public a_Fa_cot1 As Decimal
        Public Soluong_san As Decimal
        Public H_san As Decimal
        Public VK_Cot As Decimal
        Public THEP_Cot As Decimal
        Public BT_Cot As Decimal
        Public VK_Cots As String
        Public THEP_Cots As String
        Public BT_Cots As String
        ''' <summary>
        ''' Only copies the arguments. The result fields stay at 0 or Nothing until a KL_COT
        ''' overload runs.
        ''' </summary>
        Public Sub New(ByVal ten_cot_ As String, ByVal Soluong_cot_ As Decimal, ByVal H_cot_ As Decimal, ByVal X_cot_ As Decimal, ByVal Y_cot_ As Decimal, ByVal SL_Fa_cot_ As Decimal, ByVal Phi_Fa_cot_ As Decimal, ByVal phi_Fa_cot1_ As Decimal, ByVal a_Fa_cot1_ As Decimal, ByVal Soluong_san_ As Decimal, ByVal H_san_ As Decimal)
            ten_cot = ten_cot_
            Soluong_cot = Soluong_cot_
            H_cot = H_cot_
            X_cot = X_cot_
            Y_cot = Y_cot_
            SL_Fa_cot = SL_Fa_cot_
            Phi_Fa_cot = Phi_Fa_cot_
            phi_Fa_cot1 = phi_Fa_cot1_
            a_Fa_cot1 = a_Fa_cot1_
            Soluong_san = Soluong_san_
            H_san = H_san_
        End Sub
        Public Sub KL_COT()
            ' Main-bar and tie weights come from two helpers, and THEP_Cot is their sum.
            Dim TLT_Cot As Decimal = TrongLuong_ThepChinh(Soluong_cot, H_cot, SL_Fa_cot, Phi_Fa_cot)
            Dim TLD_Cot As Decimal = TrongLuong_ThepDai(Soluong_cot, H_cot, X_cot, Y_cot, phi_Fa_cot1, a_Fa_cot1)
            ' The formwork strip of Soluong_san slabs of height H_san is subtracted for each column.
            ' Example: Soluong_cot=2, H_cot=3, X_cot=0.3, Y_cot=0.4, Soluong_san=1, H_san=0.1 gives
            ' 8.4-0.28 = 8.12.
            VK_Cot = Soluong_cot * H_cot * 2 * (X_cot + Y_cot) - Soluong_cot * Soluong_san * H_san * 2 * (X_cot + Y_cot)
            THEP_Cot = TLT_Cot + TLD_Cot
            ' Applies the same slab deduction to the cross-section. With the numbers from the
            ' comment above: 2*(3*0.3*0.4-1*0.1*0.3*0.4) = 2*(0.36-0.012) = 0.696.
            BT_Cot = Soluong_cot * (H_cot * X_cot * Y_cot - Soluong_san * H_san * X_cot * Y_cot)
            VK_Cots = Soluong_cot & "*" & H_cot & "*" & 2 & "*(" & X_cot & "+" & Y_cot & ")" & "-" & Soluong_cot & "*" & Soluong_san & "*" & H_san & "*" & 2 & "*(" & X_cot & "+" & Y_cot & ")"
            THEP_Cots = "Thép chính, thép đai: " & Draws.ToStr(TLT_Cot, 2) & "+" & Draws.ToStr(TLD_Cot, 2)
            BT_Cots = Soluong_cot & "*(" & H_cot & "*" & X_cot & "*" & Y_cot & "-" & Soluong_san & "*" & H_san & "*" & X_cot & "*" & Y_cot & ")"
        End Sub
        ''' <summary>
        ''' Computes formwork and concrete as in the Sub. LuaChon then picks the steel source: 1
        ''' uses the computed weights, 2 uses Trong_luong and 3 uses Ham_luong. Any other value
        ''' leaves THEP_Cot and THEP_Cots as they were. The method returns Nothing, so its results
        ''' are available only through the fields.
        ''' </summary>
        Public Function KL_COT(ByVal LuaChon As Integer, ByVal Trong_luong As Decimal, ByVal Ham_luong As Decimal)
            ' Both helpers run even when LuaChon is 2 or 3 and their results are not used.
            Dim TLT_Cot As Decimal = TrongLuong_ThepChinh(Soluong_cot, H_cot, SL_Fa_cot, Phi_Fa_cot)
            Dim TLD_Cot As Decimal = TrongLuong_ThepDai(Soluong_cot, H_cot, X_cot, Y_cot, phi_Fa_cot1, a_Fa_cot1)
            VK_Cot = Soluong_cot * H_cot * 2 * (X_cot + Y_cot) - Soluong_cot * Soluong_san * H_san * 2 * (X_cot + Y_cot)
            BT_Cot = Soluong_cot * (H_cot * X_cot * Y_cot - Soluong_san * H_san * X_cot * Y_cot)
            VK_Cots = Soluong_cot & "*" & H_cot & "*" & 2 & "*(" & X_cot & "+" & Y_cot & ")" & "-" & Soluong_cot & "*" & Soluong_san & "*" & H_san & "*" & 2 & "*(" & X_cot & "+" & Y_cot & ")"
            BT_Cots = Soluong_cot & "*(" & H_cot & "*" & X_cot & "*" & Y_cot & "-" & Soluong_san & "*" & H_san & "*" & X_cot & "*" & Y_cot & ")"
            If LuaChon = 1 Then
                THEP_Cot = TLT_Cot + TLD_Cot
                THEP_Cots = "Thép chính, thép đai: " & Draws.ToStr(TLT_Cot, 2) & "+" & Draws.ToStr(TLD_Cot, 2)
            ElseIf LuaChon = 2 Then
                THEP_Cot = Trong_luong
                ' The value is joined directly instead of being passed through Draws.ToStr with
                ' two decimals.
                THEP_Cots = "Thép chính, thép đai: " & Trong_luong
            ElseIf LuaChon = 3 Then
                THEP_Cot = Ham_luong
                THEP_Cots = "Thép chính, thép đai: " & Ham_luong
            End If
            Return Nothing
        End Function
    End Class
    <Serializable>
    Partial Public Class CotKCT
        Public ten_cot_th As String
        Public sl_cot_th As Decimal
        Public bx_cot_th As Decimal
        Public dayBx_cot_th As Decimal
        Public by1_cot_th As Decimal
        Public by2_cot_th As Decimal
        Public dayBy_cot_th As Decimal
        Public H_cot_th As Decimal
        Public trong_luong_cot_th As Decimal
        Public KL_KCT_COT As Decimal
        Public S_KCT_COT As Decimal
        Public KL_KCT_COTs As String
        Public S_KCT_COTs As String
        ''' <summary>
        ''' Copies the nine inputs. KL_KCT_COT, S_KCT_COT and their text forms keep their defaults,
        ''' 0 and Nothing, until something assigns them.
        ''' </summary>
        Public Sub New(ByVal ten_cot_th_ As String, ByVal sl_cot_th_ As Decimal, ByVal bx_cot_th_ As Decimal, ByVal dayBx_cot_th_ As Decimal, ByVal by1_cot_th_ As Decimal, ByVal by2_cot_th_ As Decimal, ByVal dayBy_cot_th_ As Decimal, ByVal H_cot_th_ As Decimal, ByVal trong_luong_cot_th_ As Decimal)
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
