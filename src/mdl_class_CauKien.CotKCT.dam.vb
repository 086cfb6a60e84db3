' Works out quantity takeoffs for two kinds of structural member. For a steel column it finds the
' surface area and weight from the section shape. For a concrete beam grid it finds the formwork,
' the reinforcement and the concrete, summed over the X and Y directions. Each calculation stores
' a numeric result and also a text formula built from the same inputs, so the arithmetic can be
' shown next to the number. A dam object is filled through its constructor, and KL_DamXY must be
' called before its VK, THEP and BT results are read.
Imports Estimate.mdl_est
Imports System.Math
Partial Module mdl_class_CauKien
    Partial Class CotKCT
        ''' <summary>
        ''' LuaChonKL picks the mode: 1 computes from dimensions by section name, 2 takes
        ''' trong_luong_cot_th as the weight and sets the area to zero, and any other value assigns
        ''' nothing and returns whatever KL_KCT_COT already held. A selectedValue that matches no
        ''' case label falls through to the plate formula in Case Else.
        ''' </summary>
        Public Function KL_COT_KCT(LuaChonKL As Integer, selectedValue As String) As Decimal
            If LuaChonKL = 1 Then
                Select Case selectedValue
                    Case ("Tổ hợp chữ H")
                        ' Area counts both faces of the two flanges (4*bx) plus both faces of the
                        ' web, whose height is the mean of by1 and by2 less two flange
                        ' thicknesses. Example: sl=2, H=3, bx=0.2, by1=by2=0.3, dayBx=0.01 gives
                        ' 2*3*(0.8+0.56) = 8.16.
                        S_KCT_COT = sl_cot_th * H_cot_th * (4 * bx_cot_th + 2 * ((by1_cot_th - 2 * dayBx_cot_th) + (by2_cot_th - 2 * dayBx_cot_th)) / 2)
                        S_KCT_COTs = sl_cot_th & "*" & H_cot_th & "*(" & 2 & "*" & 2 & "*" & bx_cot_th & "+" & 2 & "*((" & by1_cot_th & "-" & 2 & "*" & dayBx_cot_th & ")+(" & by2_cot_th & "-" & 2 & "*" & dayBx_cot_th & "))/" & 2 & ")"

                        ' Weight is two flange areas plus the mean web height times dayBy, scaled
                        ' by H, count and 7.85. With the numbers above and dayBy=0.008:
                        ' 6*(0.004+0.00224)*7.85 = 0.293904.
                        KL_KCT_COT = sl_cot_th * H_cot_th * (2 * bx_cot_th * dayBx_cot_th + (((by1_cot_th - 2 * dayBx_cot_th) + (by2_cot_th - 2 * dayBx_cot_th)) / 2) * dayBy_cot_th) * 7.85
                        ' Arithmetic binds tighter than &, so this text shows the web heights
                        ' already reduced, while the area text shows the subtraction.
                        KL_KCT_COTs = sl_cot_th & "*" & H_cot_th & "*(" & 2 & "*" & bx_cot_th & "*" & dayBx_cot_th & "+" & "(" & by1_cot_th - 2 * dayBx_cot_th & "+" & by2_cot_th - 2 * dayBx_cot_th & ")/" & 2 & "*" & dayBy_cot_th & ")*" & 7.85
                    Case ("Tổ hợp chữ L")
                        ' Compared with the H case, only one thickness comes off the web and a
                        ' single flange is counted; the T case below uses identical formulas.
                        S_KCT_COT = sl_cot_th * H_cot_th * (2 * bx_cot_th + (2 * ((by1_cot_th - dayBx_cot_th) + (by2_cot_th - dayBx_cot_th)) / 2))
                        S_KCT_COTs = sl_cot_th & "*" & H_cot_th & "*(" & 2 & "*" & bx_cot_th & "+" & 2 & "*((" & by1_cot_th & "-" & dayBx_cot_th & ")+(" & by2_cot_th & "-" & dayBx_cot_th & "))/" & 2 & ")"

                        KL_KCT_COT = sl_cot_th * H_cot_th * (bx_cot_th * dayBx_cot_th + (((by1_cot_th - dayBx_cot_th) + (by2_cot_th - dayBx_cot_th)) / 2) * dayBy_cot_th) * 7.85
                        KL_KCT_COTs = sl_cot_th & "*" & H_cot_th & "*(" & bx_cot_th & "*" & dayBx_cot_th & "+" & "(" & by1_cot_th - dayBx_cot_th & "+" & by2_cot_th - dayBx_cot_th & ")/" & 2 & "*" & dayBy_cot_th & ")*" & 7.85

                    Case ("Tổ hợp chữ T")
                        S_KCT_COT = sl_cot_th * H_cot_th * (2 * bx_cot_th + (2 * ((by1_cot_th - dayBx_cot_th) + (by2_cot_th - dayBx_cot_th)) / 2))
                        S_KCT_COTs = sl_cot_th & "*" & H_cot_th & "*(" & 2 & "*" & bx_cot_th & "+" & 2 & "*((" & by1_cot_th & "-" & dayBx_cot_th & ")+(" & by2_cot_th & "-" & dayBx_cot_th & "))/" & 2 & ")"

                        KL_KCT_COT = sl_cot_th * H_cot_th * (bx_cot_th * dayBx_cot_th + (((by1_cot_th - dayBx_cot_th) + (by2_cot_th - dayBx_cot_th)) / 2) * dayBy_cot_th) * 7.85
                        KL_KCT_COTs = sl_cot_th & "*" & H_cot_th & "*(" & bx_cot_th & "*" & dayBx_cot_th & "+" & "(" & by1_cot_th - dayBx_cot_th & "+" & by2_cot_th - dayBx_cot_th & ")/" & 2 & "*" & dayBy_cot_th & ")*" & 7.85

                    ' Same area and weight formulas as the H case.
                    Case ("Tổ hợp chữ C/U")
                        S_KCT_COT = sl_cot_th * H_cot_th * (4 * bx_cot_th + 2 * ((by1_cot_th - 2 * dayBx_cot_th) + (by2_cot_th - 2 * dayBx_cot_th)) / 2)
                        S_KCT_COTs = sl_cot_th & "*" & H_cot_th & "*(" & 2 & "*" & 2 & "*" & bx_cot_th & "+" & 2 & "*((" & by1_cot_th & "-" & 2 & "*" & dayBx_cot_th & ")+(" & by2_cot_th & "-" & 2 & "*" & dayBx_cot_th & "))/" & 2 & ")"

                        KL_KCT_COT = sl_cot_th * H_cot_th * (2 * bx_cot_th * dayBx_cot_th + (((by1_cot_th - 2 * dayBx_cot_th) + (by2_cot_th - 2 * dayBx_cot_th)) / 2) * dayBy_cot_th) * 7.85
                        KL_KCT_COTs = sl_cot_th & "*" & H_cot_th & "*(" & 2 & "*" & bx_cot_th & "*" & dayBx_cot_th & "+" & "(" & by1_cot_th - 2 * dayBx_cot_th & "+" & by2_cot_th - 2 * dayBx_cot_th & ")/" & 2 & "*" & dayBy_cot_th & ")*" & 7.85

                    Case ("Tổ hợp hộp")
                        ' Compared with the H case, the web term is doubled in both area and
                        ' weight.
                        S_KCT_COT = sl_cot_th * H_cot_th * (4 * bx_cot_th + 4 * ((by1_cot_th - 2 * dayBx_cot_th) + (by2_cot_th - 2 * dayBx_cot_th)) / 2)
                        S_KCT_COTs = sl_cot_th & "*" & H_cot_th & "*(" & 2 & "*" & 2 & "*" & bx_cot_th & "+" & 2 & "*" & 2 & "*((" & by1_cot_th & "-" & 2 & "*" & dayBx_cot_th & ")+(" & by2_cot_th & "-" & 2 & "*" & dayBx_cot_th & "))/" & 2 & ")"

                        KL_KCT_COT = sl_cot_th * H_cot_th * (2 * bx_cot_th * dayBx_cot_th + (2 * ((by1_cot_th - 2 * dayBx_cot_th) + (by2_cot_th - 2 * dayBx_cot_th)) / 2) * dayBy_cot_th) * 7.85
                        KL_KCT_COTs = sl_cot_th & "*" & H_cot_th & "*(" & 2 & "*" & bx_cot_th & "*" & dayBx_cot_th & "+" & "2*(" & by1_cot_th - 2 * dayBx_cot_th & "+" & by2_cot_th - 2 * dayBx_cot_th & ")/" & 2 & "*" & dayBy_cot_th & ")*" & 7.85

                    Case ("Thép ống")
                        ' Area uses 2*3.14*bx while weight uses 3.14*dayBx*(bx-dayBx); both scale
                        ' with H and count.
                        S_KCT_COT = sl_cot_th * H_cot_th * 2 * 3.14 * bx_cot_th
                        S_KCT_COTs = sl_cot_th & "*" & H_cot_th & "*" & 2 & "*" & 3.14 & "*" & bx_cot_th

                        KL_KCT_COT = sl_cot_th * H_cot_th * 3.14 * dayBx_cot_th * (bx_cot_th - dayBx_cot_th) * 7.85
                        KL_KCT_COTs = sl_cot_th & "*" & H_cot_th & "*" & 3.14 & "*" & dayBx_cot_th & "*(" & bx_cot_th & "-" & dayBx_cot_th & ")*" & 7.85

                    Case Else
                        ' The item is handled as a flat plate: area is both faces of bx by by1,
                        ' weight uses dayBx as thickness, and H_cot_th plays no part.
                        S_KCT_COT = sl_cot_th * 2 * bx_cot_th * by1_cot_th
                        S_KCT_COTs = sl_cot_th & "*" & 2 & "*" & bx_cot_th & "*" & by1_cot_th


                        KL_KCT_COT = sl_cot_th * bx_cot_th * by1_cot_th * dayBx_cot_th * 7.85
                        KL_KCT_COTs = sl_cot_th & "*" & bx_cot_th & "*" & by1_cot_th & "*" & dayBx_cot_th & "*" & 7.85

                End Select

            ElseIf LuaChonKL = 2 Then
                S_KCT_COT = 0
                ' The text slot holds a prompt instead of a formula, since this mode derives no
                ' area.
                S_KCT_COTs = "Tính lại"

                KL_KCT_COT = trong_luong_cot_th
                ' The numeric weight is converted to its text form implicitly.
                KL_KCT_COTs = trong_luong_cot_th
            End If

            Return KL_KCT_COT
        End Function
    End Class
    <Serializable()>
    Partial Class dam
        ''' <summary>
        ''' Label only; no calculation here reads it.
        ''' </summary>
        Public ten_damX As String
        ''' <summary>
        ''' X-direction inputs: count and length scale every X quantity, B and H size the formwork
        ''' and concrete, and the remaining values go only to the steel weight helpers.
        ''' </summary>
        Public sl_damX As Decimal
        Public L_dam_x As Decimal
        Public B_dam_x As Decimal
        Public H_dam_x As Decimal
        Public H_dam_x_thep As Decimal
        Public SL_Fa_X As Decimal
        Public Phi_Fa_X As Decimal
        Public phi_Fa_X1 As Decimal
        Public a_Fa_X1 As Decimal
        ''' <summary>
        ''' Y-direction inputs, used the same way as their X counterparts.
        ''' </summary>
        Public sl_dam_y As Decimal
        Public L_dam_y As Decimal
        Public B_dam_y As Decimal
        Public H_dam_y As Decimal
        Public H_dam_y_thep As Decimal
        Public SL_Fa_y As Decimal
        Public Phi_Fa_y As Decimal
        Public phi_Fa_y1 As Decimal
        Public a_Fa_y1 As Decimal
        ''' <summary>
        ''' Column count and section sides, used only to deduct the part where columns meet the
        ''' beams.
        ''' </summary>
        Public Soluong_cot As Decimal
        Public X_cot As Decimal
        Public Y_cot As Decimal
        ''' <summary>
        ''' Results and their text formulas keep their default values until KL_DamXY runs.
        ''' </summary>
        Public VK_damX As Decimal
        Public THEP_damX As Decimal
        Public BT_damX As Decimal
        Public VK_damXs As String
        Public THEP_damXs As String
        Public BT_damXs As String

        ''' <summary>
        ''' Stores the inputs as given with no checks, so zero or negative values flow straight into
        ''' the formulas.
        ''' </summary>
        Public Sub New(ten_damX_ As String, sl_damX_ As Decimal, L_dam_x_ As Decimal, B_dam_x_ As Decimal, H_dam_x_ As Decimal, H_dam_x_thep_ As Decimal, SL_Fa_X_ As Decimal, Phi_Fa_X_ As Decimal, phi_Fa_X1_ As Decimal, a_Fa_X1_ As Decimal, sl_dam_y_ As Decimal, L_dam_y_ As Decimal, B_dam_y_ As Decimal, H_dam_y_ As Decimal, H_dam_y_thep_ As Decimal, SL_Fa_y_ As Decimal, Phi_Fa_y_ As Decimal, phi_Fa_y1_ As Decimal, a_Fa_y1_ As Decimal, Soluong_cot_ As Decimal, X_cot_ As Decimal, Y_cot_ As Decimal)
            Me.ten_damX = ten_damX_
            Me.sl_damX = sl_damX_
            Me.L_dam_x = L_dam_x_
            Me.B_dam_x = B_dam_x_
            Me.H_dam_x = H_dam_x_
            Me.H_dam_x_thep = H_dam_x_thep_
            Me.SL_Fa_X = SL_Fa_X_
            Me.Phi_Fa_X = Phi_Fa_X_
            Me.phi_Fa_X1 = phi_Fa_X1_
            Me.a_Fa_X1 = a_Fa_X1_

            Me.sl_dam_y = sl_dam_y_
            Me.L_dam_y = L_dam_y_
            Me.B_dam_y = B_dam_y_
            Me.H_dam_y = H_dam_y_
            Me.H_dam_y_thep = H_dam_y_thep_
            Me.SL_Fa_y = SL_Fa_y_
            Me.Phi_Fa_y = Phi_Fa_y_
            Me.phi_Fa_y1 = phi_Fa_y1_
            Me.a_Fa_y1 = a_Fa_y1_
            Me.Soluong_cot = Soluong_cot_
            Me.X_cot = X_cot_
            Me.Y_cot = Y_cot_
        End Sub

        Public Sub KL_DamXY()
            ' Main bars and stirrups are weighed separately for each direction. The stirrup calls
            ' take the _thep height rather than the height used for formwork and concrete.
            Dim tlThepChinh = CType(TrongLuong_ThepChinh(Me.sl_damX, Me.L_dam_x, Me.SL_Fa_X, Me.Phi_Fa_X), Decimal)
            Dim tlThepDai = CType(TrongLuong_ThepDai(Me.sl_damX, Me.L_dam_x, Me.B_dam_x, Me.H_dam_x_thep, Me.phi_Fa_X1, Me.a_Fa_X1), Decimal)
            Dim tlThepChinhY = CType(TrongLuong_ThepChinh(Me.sl_dam_y, Me.L_dam_y, Me.SL_Fa_y, Me.Phi_Fa_y), Decimal)
            Dim tlThepDaiY = CType(TrongLuong_ThepDai(Me.sl_dam_y, Me.L_dam_y, Me.B_dam_y, Me.H_dam_y_thep, Me.phi_Fa_y1, Me.a_Fa_y1), Decimal)
            '**************************TINH VK TUNG CAU KIEN********************************************

            Me.VK_damX = (sl_damX * L_dam_x) * (B_dam_x + 2 * H_dam_x) + (sl_dam_y * L_dam_y) * (B_dam_y + 2 * H_dam_y) - (Soluong_cot * ((H_dam_y * 2) * (X_cot + Y_cot)))
            Me.THEP_damX = tlThepChinh + tlThepDai + tlThepChinhY + tlThepDaiY
            ' Concrete is the sum of both directions' section volumes less one column block of
            ' height H_dam_y per column. With the numbers above: 0.8+0.3-0.108 = 0.992. The
            ' deduction uses the Y height even when the X beams are taller.
            Me.BT_damX = (((sl_damX * L_dam_x * B_dam_x * H_dam_x) + (sl_dam_y * L_dam_y * B_dam_y * H_dam_y)) - Soluong_cot * H_dam_y * X_cot * Y_cot)

            Me.VK_damXs = Me.sl_damX & "*" & Me.L_dam_x & "*(" & Me.B_dam_x & "+" & 2 & "*" & Me.H_dam_x & ")" & "+" & Me.sl_dam_y & "*" & Me.L_dam_y & "*(" & Me.B_dam_y & "+" & 2 & "*" & Me.H_dam_y & ")" & "-" & Me.Soluong_cot & "*(" & Me.H_dam_y & "*" & 2 & "*(" & Me.X_cot & "+" & Me.Y_cot & "))"
            ' The text lists the four computed weights, not the inputs passed to the helpers.
            Me.THEP_damXs = "Thép chính, thép đai: " & tlThepChinh & "+" & tlThepDai & "+" & tlThepChinhY & "+" & tlThepDaiY
            Me.BT_damXs = "((" & Me.sl_damX & "*" & Me.L_dam_x & "*" & Me.B_dam_x & "*" & Me.H_dam_x & ")" & "+" & "(" & Me.sl_dam_y & "*" & Me.L_dam_y & "*" & Me.B_dam_y & "*" & Me.H_dam_y & "))-(" & Soluong_cot & "*" & Me.H_dam_y & "*" & Me.X_cot & "*" & Me.Y_cot & ")"
        End Sub
    End Class
End Module
