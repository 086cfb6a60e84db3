' Computes quantity figures for two kinds of elements and stores each figure twice: as a Decimal
' and as a formula string that reproduces it for display. damKCT.KL_DAM_KCT reads the *_cot_th
' dimension fields, chooses formulas by a profile label, and writes surface and mass results into
' S_KCT_COT, KL_KCT_COT and their string twins. san takes its dimensions through the constructor
' or public fields, and either KL_SAN1 overload then fills the result fields from them, so results
' are stale after inputs change until KL_SAN1 runs again. Importing System.Convert lets ToDecimal
' be called unqualified.
Imports System.Convert
Partial Public Module mdl_class_CauKien


    Partial Public Class damKCT
#Region "PROPERTY"


        'Khung cột thép
#End Region
#Region "FUNCTION"
        ''' <summary>
        ''' LuaChonKL 1 computes from dimensions per profile label, 2 takes the mass from
        ''' trong_luong_cot_th, and any other value leaves all four result fields unchanged. Callers
        ''' read the results from S_KCT_COT, KL_KCT_COT and their string forms after the call.
        ''' </summary>
        Public Function KL_DAM_KCT(ByVal LuaChonKL As Integer, ByVal selectedValue As String) As Decimal
            If LuaChonKL = 1 Then
                ' Labels must match exactly, diacritics included; any other label, the empty
                ' string included, falls to Case Else.
                Select Case selectedValue
                    Case "Tổ hợp chữ H"
                        ' Example with sl=2, H=3, bx=0.2, by1=by2=0.4, dayBx=0.01: S =
                        ' 2*3*(0.8+(2*(0.38+0.38))/2) = 6*1.56 = 9.36.
                        S_KCT_COT = sl_cot_th * H_cot_th * (4 * bx_cot_th + ((2 * ((by1_cot_th - 2 * dayBx_cot_th) + (by2_cot_th - 2 * dayBx_cot_th))) / 2))

                        ' The string keeps the literal 2*2 and /2 so it matches the numeric
                        ' formula term by term; any change to one line must be mirrored in the
                        ' other.
                        S_KCT_COTs = sl_cot_th & "*" & H_cot_th & "*(" & 2 & "*" & 2 & "*" & bx_cot_th & "+" & 2 & "*((" & by1_cot_th & "-" & 2 & "*" & dayBx_cot_th & ")+(" & by2_cot_th & "-" & 2 & "*" & dayBx_cot_th & "))/" & 2 & ")"
                        ' Mass is count times height times section area (2*bx*dayBx plus the
                        ' averaged reduced by1/by2 depth times dayBy) times 7.85. The 7.85 literal
                        ' is a Double, so ToDecimal converts the product back. Continuing the
                        ' example with dayBy=0.008: 6*(0.004+0.38*0.008)*7.85 = 0.331584.
                        KL_KCT_COT = ToDecimal((sl_cot_th * H_cot_th * ((2 * bx_cot_th * dayBx_cot_th) + ((((by1_cot_th - (2 * dayBx_cot_th)) + (by2_cot_th - (2 * dayBx_cot_th))) / 2) * dayBy_cot_th))) * 7.85)
                        ' Unlike S_KCT_COTs, the reduced depths are evaluated before
                        ' concatenation, so the string shows 0.38 rather than 0.4-2*0.01.
                        KL_KCT_COTs = sl_cot_th & "*" & H_cot_th & "*(" & 2 & "*" & bx_cot_th & "*" & dayBx_cot_th & "+(" & (by1_cot_th - (2 * dayBx_cot_th)) & "+" & (by2_cot_th - (2 * dayBx_cot_th)) & ")/" & 2 & "*" & dayBy_cot_th & ")*" & 7.85
                    Case "Tổ hợp chữ L"
                        ' Here bx is counted once (2*bx in area, bx*dayBx in mass) and each depth
                        ' is reduced by a single dayBx instead of two.
                        S_KCT_COT = sl_cot_th * H_cot_th * ((2 * bx_cot_th) + ((2 * ((by1_cot_th - dayBx_cot_th) + (by2_cot_th - dayBx_cot_th))) / 2))

                        S_KCT_COTs = sl_cot_th & "*" & H_cot_th & "*(" & 2 & "*" & bx_cot_th & "+" & 2 & "*((" & by1_cot_th & "-" & dayBx_cot_th & ")+(" & by2_cot_th & "-" & dayBx_cot_th & "))/" & 2 & ")"
                        KL_KCT_COT = ToDecimal((sl_cot_th * H_cot_th * ((bx_cot_th * dayBx_cot_th) + ((((by1_cot_th - dayBx_cot_th) + (by2_cot_th - dayBx_cot_th)) / 2) * dayBy_cot_th))) * 7.85)
                        KL_KCT_COTs = sl_cot_th & "*" & H_cot_th & "*(" & bx_cot_th & "*" & dayBx_cot_th & "+(" & (by1_cot_th - dayBx_cot_th) & "+" & (by2_cot_th - dayBx_cot_th) & ")/" & 2 & "*" & dayBy_cot_th & ")*" & 7.85
                    ' Same formulas as the L label, character for character.
                    Case "Tổ hợp chữ T"
                        S_KCT_COT = sl_cot_th * H_cot_th * ((2 * bx_cot_th) + ((2 * ((by1_cot_th - dayBx_cot_th) + (by2_cot_th - dayBx_cot_th))) / 2))

                        S_KCT_COTs = sl_cot_th & "*" & H_cot_th & "*(" & 2 & "*" & bx_cot_th & "+" & 2 & "*((" & by1_cot_th & "-" & dayBx_cot_th & ")+(" & by2_cot_th & "-" & dayBx_cot_th & "))/" & 2 & ")"
                        KL_KCT_COT = ToDecimal((sl_cot_th * H_cot_th * ((bx_cot_th * dayBx_cot_th) + ((((by1_cot_th - dayBx_cot_th) + (by2_cot_th - dayBx_cot_th)) / 2) * dayBy_cot_th))) * 7.85)
                        KL_KCT_COTs = sl_cot_th & "*" & H_cot_th & "*(" & bx_cot_th & "*" & dayBx_cot_th & "+(" & (by1_cot_th - dayBx_cot_th) & "+" & (by2_cot_th - dayBx_cot_th) & ")/" & 2 & "*" & dayBy_cot_th & ")*" & 7.85
                    ' Numerically identical to the H label, so both labels give the same S and KL
                    ' for the same inputs.
                    Case "Tổ hợp chữ C/U"
                        S_KCT_COT = sl_cot_th * H_cot_th * ((4 * bx_cot_th) + ((2 * ((by1_cot_th - 2 * dayBx_cot_th) + (by2_cot_th - 2 * dayBx_cot_th))) / 2))

                        S_KCT_COTs = sl_cot_th & "*" & H_cot_th & "*(" & 2 & "*" & 2 & "*" & bx_cot_th & "+" & 2 & "*((" & by1_cot_th & "-" & 2 & "*" & dayBx_cot_th & ")+(" & by2_cot_th & "-" & 2 & "*" & dayBx_cot_th & "))/" & 2 & ")"
                        KL_KCT_COT = ToDecimal((sl_cot_th * H_cot_th * ((2 * bx_cot_th * dayBx_cot_th) + ((((by1_cot_th - 2 * dayBx_cot_th) + (by2_cot_th - 2 * dayBx_cot_th)) / 2) * dayBy_cot_th))) * 7.85)
                        KL_KCT_COTs = sl_cot_th & "*" & H_cot_th & "*(" & 2 & "*" & bx_cot_th & "*" & dayBx_cot_th & "+(" & (by1_cot_th - 2 * dayBx_cot_th) & "+" & (by2_cot_th - 2 * dayBx_cot_th) & ")/" & 2 & "*" & dayBy_cot_th & ")*" & 7.85
                    Case "Tổ hợp hộp"
                        ' The depth term is doubled compared with the H case (4*.../2 in area,
                        ' 2*.../2 in mass), so the web contribution is twice as large.
                        S_KCT_COT = sl_cot_th * H_cot_th * ((4 * bx_cot_th) + ((4 * ((by1_cot_th - 2 * dayBx_cot_th) + (by2_cot_th - 2 * dayBx_cot_th))) / 2))

                        S_KCT_COTs = sl_cot_th & "*" & H_cot_th & "*(" & 2 & "*" & 2 & "*" & bx_cot_th & "+" & 2 & "*" & 2 & "*((" & by1_cot_th & "-" & 2 & "*" & dayBx_cot_th & ")+(" & by2_cot_th & "-" & 2 & "*" & dayBx_cot_th & "))/" & 2 & ")"
                        KL_KCT_COT = ToDecimal((sl_cot_th * H_cot_th * ((2 * bx_cot_th * dayBx_cot_th) + (((2 * ((by1_cot_th - 2 * dayBx_cot_th) + (by2_cot_th - 2 * dayBx_cot_th))) / 2) * dayBy_cot_th))) * 7.85)
                        KL_KCT_COTs = sl_cot_th & "*" & H_cot_th & "*(" & 2 & "*" & bx_cot_th & "*" & dayBx_cot_th & "+2*(" & (by1_cot_th - 2 * dayBx_cot_th) & "+" & (by2_cot_th - 2 * dayBx_cot_th) & ")/" & 2 & "*" & dayBy_cot_th & ")*" & 7.85
                    Case "Thép ống"
                        ' Only bx and dayBx are used; by1, by2 and dayBy are ignored. With sl=1,
                        ' H=2, bx=0.1: S = 1*2*2*3.14*0.1 = 1.256.
                        S_KCT_COT = ToDecimal((sl_cot_th * H_cot_th * 2) * 3.14 * bx_cot_th)

                        S_KCT_COTs = sl_cot_th & "*" & H_cot_th & "*" & 2 & "*" & 3.14 & "*" & bx_cot_th
                        ' Uses the literal 3.14, matching the string below. Continuing with
                        ' dayBx=0.005: 2*3.14*0.005*0.095*7.85 = 0.02341655.
                        KL_KCT_COT = ToDecimal((sl_cot_th * H_cot_th) * 3.14 * dayBx_cot_th * (bx_cot_th - dayBx_cot_th) * 7.85)
                        KL_KCT_COTs = sl_cot_th & "*" & H_cot_th & "*" & 3.14 & "*" & dayBx_cot_th & "*(" & bx_cot_th & "-" & dayBx_cot_th & ")*" & 7.85
                    Case Else
                        ' The fallback ignores H_cot_th, by2 and dayBy, counting two faces of a bx
                        ' by by1 rectangle for area and bx*by1*dayBx for mass.
                        S_KCT_COT = sl_cot_th * 2 * bx_cot_th * by1_cot_th
                        S_KCT_COTs = sl_cot_th & "*" & 2 & "*" & bx_cot_th & "*" & by1_cot_th
                        KL_KCT_COT = ToDecimal((sl_cot_th * bx_cot_th * by1_cot_th * dayBx_cot_th) * 7.85)
                        KL_KCT_COTs = sl_cot_th & "*" & bx_cot_th & "*" & by1_cot_th & "*" & dayBx_cot_th & "*" & 7.85
                End Select
            ElseIf LuaChonKL = 2 Then
                ' Area is zeroed and its string set to a marker text, since only the mass is
                ' supplied in this mode.
                S_KCT_COT = 0
                S_KCT_COTs = "Tính lại"
                KL_KCT_COT = trong_luong_cot_th
                ' The Decimal is implicitly converted to text, so this string holds a bare number
                ' rather than a formula.
                KL_KCT_COTs = trong_luong_cot_th
            End If

        End Function
#End Region

    End Class

    <Serializable()>
    Partial Public Class san
#Region "Property"
        Public Ten_San As String
        Public Soluong_san As Decimal, Lx_san As Decimal, Ly_san As Decimal, H_san As Decimal, phi_Fa_sanX As Decimal, phi_Fa_sanY As Decimal, a_Fa_sanX As Decimal, a_Fa_sanY As Decimal
        Public Soluong_cot As Decimal, X_cot As Decimal, Y_cot As Decimal, sl_damX As Decimal, L_dam_x As Decimal, B_dam_x As Decimal, sl_dam_y As Decimal, L_dam_y As Decimal, B_dam_y As Decimal
        ''' <summary>
        ''' Result fields written by KL_SAN1, each numeric value paired with an *s string showing
        ''' how it was formed.
        ''' </summary>
        Public VK_San As Decimal, VK_Sanfull As Decimal, THEP_San As Decimal, BT_San As Decimal, Tong_dien_tich_San As Decimal, VK_Sans As String, VK_Sanfulls As String, THEP_Sans As String, BT_Sans As String

#End Region
        ''' <summary>
        ''' Copies each argument into the field of the same name (sl_damy_ feeds sl_dam_y); nothing
        ''' is computed until KL_SAN1 is called.
        ''' </summary>
        Public Sub New(ByVal Ten_San_ As String, ByVal Soluong_san_ As Decimal, ByVal Lx_san_ As Decimal, ByVal Ly_san_ As Decimal, ByVal H_san_ As Decimal, ByVal phi_Fa_sanX_ As Decimal, ByVal phi_Fa_sanY_ As Decimal, ByVal a_Fa_sanX_ As Decimal, ByVal a_Fa_sanY_ As Decimal, ByVal Soluong_cot_ As Decimal, ByVal X_cot_ As Decimal, ByVal Y_cot_ As Decimal, ByVal sl_damX_ As Decimal, ByVal L_dam_x_ As Decimal, ByVal B_dam_x_ As Decimal, ByVal sl_damy_ As Decimal, ByVal L_dam_y_ As Decimal, ByVal B_dam_y_ As Decimal)
            Ten_San = Ten_San_
            Soluong_san = Soluong_san_
            Lx_san = Lx_san_
            Ly_san = Ly_san_
            H_san = H_san_
            phi_Fa_sanX = phi_Fa_sanX_
            phi_Fa_sanY = phi_Fa_sanY_
            a_Fa_sanX = a_Fa_sanX_
            a_Fa_sanY = a_Fa_sanY_
            Soluong_cot = Soluong_cot_
            X_cot = X_cot_
            Y_cot = Y_cot_
            sl_damX = sl_damX_
            L_dam_x = L_dam_x_
            B_dam_x = B_dam_x_
            sl_dam_y = sl_damy_
            L_dam_y = L_dam_y_
            B_dam_y = B_dam_y_
        End Sub
#Region "FUNCTION"
        ''' <summary>
        ''' Steel here always comes from TrongLuong_ThepSan, called with the count, plan sizes, both
        ''' diameters and spacings, and a final argument of 1.
        ''' </summary>
        Public Sub KL_SAN1()
            Dim TL_ThepSan As Decimal = TrongLuong_ThepSan(Soluong_san, Lx_san, Ly_san, phi_Fa_sanX, phi_Fa_sanY, a_Fa_sanX, a_Fa_sanY, 1)
            ' Plan area plus the four edge faces (2*H*(Lx+Ly)), minus the X_cot*Y_cot and beam
            ' footprints, all times the count. Example: 1*((24+2*0.1*10) - 4*0.3*0.3 - 2*6*0.2 -
            ' 2*4*0.2) = 26 - 4.36 = 21.64.
            VK_San = Soluong_san * ((Lx_san * Ly_san + 2 * H_san * (Lx_san + Ly_san)) - (Soluong_cot * X_cot * Y_cot) - (sl_damX * L_dam_x * B_dam_x) - (sl_dam_y * L_dam_y * B_dam_y))
            VK_Sanfull = Soluong_san * Lx_san * Ly_san
            THEP_San = TL_ThepSan
            BT_San = Soluong_san * Lx_san * Ly_san * H_san
            ' Adding 0 changes nothing; the value equals VK_Sanfull.
            Tong_dien_tich_San = (Soluong_san + 0) * (Lx_san * Ly_san)

            VK_Sans = Soluong_san & "*(" & Lx_san & "*" & Ly_san & "+" & 2 & "*" & H_san & "*(" & Lx_san & "+" & Ly_san & ")-" & Soluong_cot & "*" & X_cot & "*" & Y_cot & "-" & sl_damX & "*" & L_dam_x & "*" & B_dam_x & "-" & sl_dam_y & "*" & L_dam_y & "*" & B_dam_y & ")"
            VK_Sanfulls = Soluong_san & "*" & Lx_san & "*" & Ly_san
            ' Unlike the other strings, this one is a label plus the final number, not a formula.
            THEP_Sans = "Thép sàn: " & TL_ThepSan
            BT_Sans = Soluong_san & "*" & Lx_san & "*" & Ly_san & "*" & H_san

        End Sub
        ''' <summary>
        ''' Fills the same fields as the parameterless overload but chooses the steel figure by
        ''' LuaChon; TrongLuong_ThepSan is still called when its result is then discarded.
        ''' </summary>
        Public Function KL_SAN1(ByVal LuaChon As Integer, ByVal Trong_luong As Decimal, ByVal Ham_luong As Decimal) As Object
            Dim TL_ThepSan As Decimal = TrongLuong_ThepSan(Soluong_san, Lx_san, Ly_san, phi_Fa_sanX, phi_Fa_sanY, a_Fa_sanX, a_Fa_sanY, 1)
            VK_San = Soluong_san * ((Lx_san * Ly_san + 2 * H_san * (Lx_san + Ly_san)) - (Soluong_cot * X_cot * Y_cot) - (sl_damX * L_dam_x * B_dam_x) - (sl_dam_y * L_dam_y * B_dam_y))
            VK_Sanfull = Soluong_san * Lx_san * Ly_san
            BT_San = Soluong_san * Lx_san * Ly_san * H_san
            Tong_dien_tich_San = (Soluong_san + 0) * (Lx_san * Ly_san)
            VK_Sans = Soluong_san & "*(" & Lx_san & "*" & Ly_san & "+" & 2 & "*" & H_san & "*(" & Lx_san & "+" & Ly_san & ")-" & Soluong_cot & "*" & X_cot & "*" & Y_cot & "-" & sl_damX & "*" & L_dam_x & "*" & B_dam_x & "-" & sl_dam_y & "*" & L_dam_y & "*" & B_dam_y & ")"
            VK_Sanfulls = Soluong_san & "*" & Lx_san & "*" & Ly_san
            BT_Sans = Soluong_san & "*" & Lx_san & "*" & Ly_san & "*" & H_san
            ' LuaChon 1 uses the computed steel, 2 the caller's Trong_luong, 3 the Ham_luong value
            ' stored as given with no conversion; any other value leaves THEP_San and THEP_Sans
            ' holding their previous contents.
            If LuaChon = 1 Then
                THEP_San = TL_ThepSan
                THEP_Sans = "Thép sàn: " & TL_ThepSan
            ElseIf LuaChon = 2 Then
                THEP_San = Trong_luong
                THEP_Sans = "Thép sàn: " & Trong_luong
            ElseIf LuaChon = 3 Then
                THEP_San = Ham_luong
                THEP_Sans = "Thép sàn: " & Ham_luong
            End If
        End Function
#End Region
    End Class
End Module
