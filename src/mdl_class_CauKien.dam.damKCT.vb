' Computes quantities for rectangular members held in class fields: an area as count × length ×
' (width + 2 × height), a volume as count × length × width × height, and a steel amount. Each is
' stored both as a number and as a string spelling out the arithmetic. LuaChon chooses whether
' steel comes from TrongLuong_ThepChinh plus TrongLuong_ThepDai or from a value the caller
' supplies. damKCT is a serializable record filled by its constructor.
Partial Public Module mdl_class_CauKien

    Partial Public Class dam
        ''' <summary>
        ''' Results are written to the shared fields. LuaChon 1 sums main and tie steel for both
        ''' sets, 2 takes Trong_luong and 3 takes Ham_luong. Any other value leaves THEP_damX and
        ''' THEP_damXs as an earlier call set them.
        ''' </summary>
        Public Function KL_DamXY(ByVal LuaChon As Integer, ByVal Trong_luong As Decimal, ByVal Ham_luong As Decimal)
            Dim TL_Thepdamx, TL_thepdai_x, TL_thepdamy, TL_thepdai_y As Decimal

            TL_Thepdamx = TrongLuong_ThepChinh(Me.sl_damX, Me.L_dam_x, Me.SL_Fa_X, Me.Phi_Fa_X)
            ' This helper gets H_dam_x_thep rather than H_dam_x, so steel can use a different
            ' height than the area and volume.
            TL_thepdai_x = TrongLuong_ThepDai(Me.sl_damX, Me.L_dam_x, Me.B_dam_x, Me.H_dam_x_thep, phi_Fa_X1, a_Fa_X1)

            TL_thepdamy = TrongLuong_ThepChinh(Me.sl_dam_y, Me.L_dam_y, Me.SL_Fa_y, Me.Phi_Fa_y)
            TL_thepdai_y = TrongLuong_ThepDai(Me.sl_dam_y, Me.L_dam_y, Me.B_dam_y, Me.H_dam_y_thep, phi_Fa_y1, a_Fa_y1)

            ' Subtracts, for each of Soluong_cot items, a band of height H_dam_y around an X_cot
            ' by Y_cot footprint. For example, 4 items with H_dam_y 0.5 and X_cot = Y_cot = 0.3
            ' remove 4×0.5×2×0.6 = 2.4.
            VK_damX = sl_damX * L_dam_x * (B_dam_x + 2 * H_dam_x) + sl_dam_y * L_dam_y * (B_dam_y + 2 * H_dam_y) - Soluong_cot * (H_dam_y * 2 * (X_cot + Y_cot))
            ' With the same numbers, the volume deduction is 4×0.5×0.3×0.3 = 0.18.
            BT_damX = sl_damX * L_dam_x * B_dam_x * H_dam_x + sl_dam_y * L_dam_y * B_dam_y * H_dam_y - Soluong_cot * H_dam_y * X_cot * Y_cot
            ' Decimals are concatenated using the current culture, so the decimal separator in the
            ' text can vary between machines.
            VK_damXs = sl_damX & "*" & L_dam_x & "*(" & B_dam_x & "+" & 2 & "*" & H_dam_x & ")+" & sl_dam_y & "*" & L_dam_y & "*(" & B_dam_y & "+" & 2 & "*" & H_dam_y & ")-" & Soluong_cot & "*(" & H_dam_y & "*" & 2 & "*(" & X_cot & "+" & Y_cot & "))"
            BT_damXs = "((" & sl_damX & "*" & L_dam_x & "*" & B_dam_x & "*" & H_dam_x & ")+(" & sl_dam_y & "*" & L_dam_y & "*" & B_dam_y & "*" & H_dam_y & "))-(" & Soluong_cot & "*" & H_dam_y & "*" & X_cot & "*" & Y_cot & ")"
            If LuaChon = 1 Then
                THEP_damX = TL_Thepdamx + TL_thepdai_x + TL_thepdamy + TL_thepdai_y
                THEP_damXs = "Thép chính, thép đai: " & TL_Thepdamx & "+" & TL_thepdai_x & "+" & TL_thepdamy & "+" & TL_thepdai_y
            ElseIf LuaChon = 2 Then
                THEP_damX = Trong_luong
                THEP_damXs = "Thép chính, thép đai: " & Trong_luong
            ElseIf LuaChon = 3 Then
                THEP_damX = Ham_luong
                THEP_damXs = "Thép chính, thép đai: " & Ham_luong
            End If

        End Function
        ''' <summary>
        ''' Always uses computed steel, like LuaChon 1 below. With sl_damX 2, L_dam_x 5, B_dam_x 0.2
        ''' and H_dam_x 0.3, this gives VK_damX 8, BT_damX 0.6 and VK_damXs "2*5*(0.2+2*0.3)".
        ''' </summary>
        Public Sub KL_DamX()
            Dim TL_Thepdamx As Decimal = TrongLuong_ThepChinh(Me.sl_damX, Me.L_dam_x, Me.SL_Fa_X, Me.Phi_Fa_X)
            Dim TL_thepdai As Decimal = TrongLuong_ThepDai(Me.sl_damX, Me.L_dam_x, Me.B_dam_x, Me.H_dam_x_thep, phi_Fa_X1, a_Fa_X1)
            VK_damX = sl_damX * L_dam_x * (B_dam_x + 2 * H_dam_x)
            THEP_damX = TL_Thepdamx + TL_thepdai
            BT_damX = sl_damX * L_dam_x * B_dam_x * H_dam_x
            VK_damXs = sl_damX & "*" & L_dam_x & "*(" & B_dam_x & "+" & 2 & "*" & H_dam_x & ")"
            THEP_damXs = "Thép chính, thép đai: " & TL_Thepdamx & "+" & TL_thepdai
            BT_damXs = "(" & sl_damX & "*" & L_dam_x & "*" & B_dam_x & "*" & H_dam_x & ")"
        End Sub
        ''' <summary>
        ''' Computes the same area and volume as the parameterless version; only the steel source
        ''' depends on LuaChon.
        ''' </summary>
        Public Function KL_DamX(ByVal LuaChon As Integer, ByVal Trong_luong As Decimal, ByVal Ham_luong As Decimal)
            Dim TL_Thepdamx As Decimal = TrongLuong_ThepChinh(Me.sl_damX, Me.L_dam_x, Me.SL_Fa_X, Me.Phi_Fa_X)
            Dim TL_thepdai As Decimal = TrongLuong_ThepDai(Me.sl_damX, Me.L_dam_x, Me.B_dam_x, Me.H_dam_x_thep, phi_Fa_X1, a_Fa_X1)
            VK_damX = sl_damX * L_dam_x * (B_dam_x + 2 * H_dam_x)
            BT_damX = sl_damX * L_dam_x * B_dam_x * H_dam_x
            VK_damXs = sl_damX & "*" & L_dam_x & "*(" & B_dam_x & "+" & 2 & "*" & H_dam_x & ")"
            BT_damXs = "(" & sl_damX & "*" & L_dam_x & "*" & B_dam_x & "*" & H_dam_x & ")"
            If LuaChon = 1 Then
                THEP_damX = TL_Thepdamx + TL_thepdai
                THEP_damXs = "Thép chính, thép đai: " & TL_Thepdamx & "+" & TL_thepdai
            ElseIf LuaChon = 2 Then
                THEP_damX = Trong_luong
                THEP_damXs = "Thép chính, thép đai: " & Trong_luong
            ElseIf LuaChon = 3 Then
                THEP_damX = Ham_luong
                THEP_damXs = "Thép chính, thép đai: " & Ham_luong
            End If
        End Function
    End Class
    <Serializable()>
    Partial Public Class damKCT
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
        ''' KL_KCT_COT, S_KCT_COT and their strings are not assigned here, so they stay 0 and
        ''' Nothing.
        ''' </summary>
        Public Sub New(ByVal ten_cot_th_ As String, ByVal sl_cot_th_ As Decimal, ByVal bx_cot_th_ As Decimal, ByVal dayBx_cot_th_ As Decimal, ByVal by1_cot_th_ As Decimal, ByVal by2_cot_th_ As Decimal, ByVal dayBy_cot_th_ As Decimal, ByVal H_cot_th_ As Decimal, ByVal trong_luong_cot_th_ As Decimal)
            Me.ten_cot_th = ten_cot_th_
            Me.sl_cot_th = sl_cot_th_
            Me.bx_cot_th = bx_cot_th_
            Me.dayBx_cot_th = dayBx_cot_th_
            Me.by1_cot_th = by1_cot_th_
            Me.by2_cot_th = by2_cot_th_
            Me.dayBy_cot_th = dayBy_cot_th_
            Me.H_cot_th = H_cot_th_
            Me.trong_luong_cot_th = trong_luong_cot_th_
        End Sub
    End Class

End Module
