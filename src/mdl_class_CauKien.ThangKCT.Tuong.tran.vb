' Computes quantities for several element kinds from dimensions held in public fields. ThangKCT's
' method picks a formula set by its two arguments, while Tuong, tran1 and tran take their inputs
' through their constructors and fill their results in a parameterless Sub. Every calculation
' writes a numeric result together with a string that spells out the same expression using the
' actual input values, so a formula and its string must be changed together. Result fields keep
' their defaults until the calculation method runs, and each later call overwrites both the
' numbers and the strings.
Partial Public Module mdl_class_CauKien

#Region "KCT"
    Partial Public Class ThangKCT
        ''' <summary>
        ''' LuaChonKL 1 computes from the section dimensions selected by selectedValue, 2 copies
        ''' trong_luong_cot_th in as the mass, and any other value leaves all four result fields as
        ''' they were. Results are delivered through S_KCT_COT, KL_KCT_COT and their string twins.
        ''' </summary>
        Public Function KL_THANG_KCT(ByVal LuaChonKL As Integer, ByVal selectedValue As String) As Decimal
            If LuaChonKL = 1 Then
                ' The label must match one of the cases as written; any other text, including an
                ' empty string, falls to Case Else.
                Select Case selectedValue
                    Case "Tổ hợp chữ H"
                        ' Example: sl=2, H=3, bx=0.2, by1=by2=0.4, dayBx=0.01 gives each web 0.38,
                        ' then 2*(0.76)/2=0.76, plus 4*0.2=0.8, so 1.56*2*3=9.36.
                        Me.S_KCT_COT = Me.sl_cot_th * Me.H_cot_th * (4 * Me.bx_cot_th + 2 * (Me.by1_cot_th - 2 * Me.dayBx_cot_th + Me.by2_cot_th - 2 * Me.dayBx_cot_th) / 2)
                        ' Values are joined with &, which formats each Decimal in the current
                        ' culture, so the decimal separator may be a comma. 4*bx is spelled as
                        ' 2*2*bx.
                        Me.S_KCT_COTs = Me.sl_cot_th & "*" & Me.H_cot_th & "*(" & 2 & "*" & 2 & "*" & Me.bx_cot_th & "+" & 2 & "*((" & Me.by1_cot_th & "-" & 2 & "*" & Me.dayBx_cot_th & ")+(" & Me.by2_cot_th & "-" & 2 & "*" & Me.dayBx_cot_th & "))/" & 2 & ")"
                        ' With the same inputs and dayBy=0.008: 2*0.2*0.01=0.004, plus
                        ' 0.38*0.008=0.00304, so 0.00704*6*7.85=0.331584.
                        Me.KL_KCT_COT = Me.sl_cot_th * Me.H_cot_th * (2 * Me.bx_cot_th * Me.dayBx_cot_th + (Me.by1_cot_th - 2 * Me.dayBx_cot_th + Me.by2_cot_th - 2 * Me.dayBx_cot_th) / 2 * Me.dayBy_cot_th) * 7.85
                        ' Unlike the area string, each web height is evaluated before joining, so
                        ' (by1-2*dayBx) appears as a single number such as 0.38.
                        Me.KL_KCT_COTs = Me.sl_cot_th & "*" & Me.H_cot_th & "*(" & 2 & "*" & Me.bx_cot_th & "*" & Me.dayBx_cot_th & "+(" & (Me.by1_cot_th - 2 * Me.dayBx_cot_th) & "+" & (Me.by2_cot_th - 2 * Me.dayBx_cot_th) & ")/" & 2 & "*" & Me.dayBy_cot_th & ")*" & 7.85
                    Case "Tổ hợp chữ L"
                        ' The L and T cases use identical formulas. dayBx is subtracted once from
                        ' each of by1 and by2, and the bx term counts half as much as in the H
                        ' case: 2*bx for area and bx*dayBx for mass.
                        Me.S_KCT_COT = Me.sl_cot_th * Me.H_cot_th * (2 * Me.bx_cot_th + (2 * (Me.by1_cot_th - Me.dayBx_cot_th + Me.by2_cot_th - Me.dayBx_cot_th) / 2))
                        Me.S_KCT_COTs = Me.sl_cot_th & "*" & Me.H_cot_th & "*(" & 2 & "*" & Me.bx_cot_th & "+" & 2 & "*((" & Me.by1_cot_th & "-" & Me.dayBx_cot_th & ")+(" & Me.by2_cot_th & "-" & Me.dayBx_cot_th & "))/" & 2 & ")"
                        Me.KL_KCT_COT = Me.sl_cot_th * Me.H_cot_th * (Me.bx_cot_th * Me.dayBx_cot_th + ((Me.by1_cot_th - Me.dayBx_cot_th + Me.by2_cot_th - Me.dayBx_cot_th) / 2) * Me.dayBy_cot_th) * 7.85
                        Me.KL_KCT_COTs = Me.sl_cot_th & "*" & Me.H_cot_th & "*(" & Me.bx_cot_th & "*" & Me.dayBx_cot_th & "+(" & (Me.by1_cot_th - Me.dayBx_cot_th) & "+" & (Me.by2_cot_th - Me.dayBx_cot_th) & ")/" & 2 & "*" & Me.dayBy_cot_th & ")*" & 7.85
                    Case "Tổ hợp chữ T"
                        Me.S_KCT_COT = Me.sl_cot_th * Me.H_cot_th * (2 * Me.bx_cot_th + (2 * (Me.by1_cot_th - Me.dayBx_cot_th + Me.by2_cot_th - Me.dayBx_cot_th) / 2))
                        Me.S_KCT_COTs = Me.sl_cot_th & "*" & Me.H_cot_th & "*(" & 2 & "*" & Me.bx_cot_th & "+" & 2 & "*((" & Me.by1_cot_th & "-" & Me.dayBx_cot_th & ")+(" & Me.by2_cot_th & "-" & Me.dayBx_cot_th & "))/" & 2 & ")"
                        Me.KL_KCT_COT = Me.sl_cot_th * Me.H_cot_th * (Me.bx_cot_th * Me.dayBx_cot_th + ((Me.by1_cot_th - Me.dayBx_cot_th + Me.by2_cot_th - Me.dayBx_cot_th) / 2) * Me.dayBy_cot_th) * 7.85
                        Me.KL_KCT_COTs = Me.sl_cot_th & "*" & Me.H_cot_th & "*(" & Me.bx_cot_th & "*" & Me.dayBx_cot_th & "+(" & (Me.by1_cot_th - Me.dayBx_cot_th) & "+" & (Me.by2_cot_th - Me.dayBx_cot_th) & ")/" & 2 & "*" & Me.dayBy_cot_th & ")*" & 7.85
                    Case "Tổ hợp chữ C/U"
                        ' Same formulas and strings as the H case.
                        Me.S_KCT_COT = Me.sl_cot_th * Me.H_cot_th * (4 * Me.bx_cot_th + 2 * (Me.by1_cot_th - 2 * Me.dayBx_cot_th + Me.by2_cot_th - 2 * Me.dayBx_cot_th) / 2)
                        Me.S_KCT_COTs = Me.sl_cot_th & "*" & Me.H_cot_th & "*(" & 2 & "*" & 2 & "*" & Me.bx_cot_th & "+" & 2 & "*((" & Me.by1_cot_th & "-" & 2 & "*" & Me.dayBx_cot_th & ")+(" & Me.by2_cot_th & "-" & 2 & "*" & Me.dayBx_cot_th & "))/" & 2 & ")"
                        Me.KL_KCT_COT = Me.sl_cot_th * Me.H_cot_th * (2 * Me.bx_cot_th * Me.dayBx_cot_th + (Me.by1_cot_th - 2 * Me.dayBx_cot_th + Me.by2_cot_th - 2 * Me.dayBx_cot_th) / 2 * Me.dayBy_cot_th) * 7.85
                        Me.KL_KCT_COTs = Me.sl_cot_th & "*" & Me.H_cot_th & "*(" & 2 & "*" & Me.bx_cot_th & "*" & Me.dayBx_cot_th & "+(" & (Me.by1_cot_th - 2 * Me.dayBx_cot_th) & "+" & (Me.by2_cot_th - 2 * Me.dayBx_cot_th) & ")/" & 2 & "*" & Me.dayBy_cot_th & ")*" & 7.85
                    Case "Tổ hợp hộp"
                        ' Doubles the web terms of the C/U case, 4*(…)/2 for area and
                        ' 2*(…)/2*dayBy for mass, while the bx terms stay unchanged.
                        Me.S_KCT_COT = Me.sl_cot_th * Me.H_cot_th * (4 * Me.bx_cot_th + 4 * (Me.by1_cot_th - 2 * Me.dayBx_cot_th + Me.by2_cot_th - 2 * Me.dayBx_cot_th) / 2)
                        Me.S_KCT_COTs = Me.sl_cot_th & "*" & Me.H_cot_th & "*(" & 2 & "*" & 2 & "*" & Me.bx_cot_th & "+" & 2 & "*" & 2 & "*((" & Me.by1_cot_th & "-" & 2 & "*" & Me.dayBx_cot_th & ")+(" & Me.by2_cot_th & "-" & 2 & "*" & Me.dayBx_cot_th & "))/" & 2 & ")"
                        Me.KL_KCT_COT = Me.sl_cot_th * Me.H_cot_th * (2 * Me.bx_cot_th * Me.dayBx_cot_th + (2 * (Me.by1_cot_th - 2 * Me.dayBx_cot_th + Me.by2_cot_th - 2 * Me.dayBx_cot_th) / 2) * Me.dayBy_cot_th) * 7.85
                        Me.KL_KCT_COTs = Me.sl_cot_th & "*" & Me.H_cot_th & "*(" & 2 & "*" & Me.bx_cot_th & "*" & Me.dayBx_cot_th & "+2*(" & (Me.by1_cot_th - 2 * Me.dayBx_cot_th) & "+" & (Me.by2_cot_th - 2 * Me.dayBx_cot_th) & ")/" & 2 & "*" & Me.dayBy_cot_th & ")*" & 7.85
                    Case "Thép ống"
                        ' Only bx and dayBx describe the section here. Example: bx=0.1,
                        ' dayBx=0.005 gives a mass term per unit length of
                        ' 3.14*0.005*0.095=0.0014915 before sl, H and 7.85.
                        Me.S_KCT_COT = Me.sl_cot_th * Me.H_cot_th * 2 * 3.14 * Me.bx_cot_th
                        Me.S_KCT_COTs = Me.sl_cot_th & "*" & Me.H_cot_th & "*" & 2 & "*" & 3.14 & "*" & Me.bx_cot_th
                        Me.KL_KCT_COT = Me.sl_cot_th * Me.H_cot_th * 3.14 * Me.dayBx_cot_th * (Me.bx_cot_th - Me.dayBx_cot_th) * 7.85
                        Me.KL_KCT_COTs = Me.sl_cot_th & "*" & Me.H_cot_th & "*" & 3.14 & "*" & Me.dayBx_cot_th & "*(" & Me.bx_cot_th & "-" & Me.dayBx_cot_th & ")*" & 7.85
                    Case Else
                        ' The fallback ignores H_cot_th, by2_cot_th and dayBy_cot_th, using bx*by1
                        ' with factor 2 for area and dayBx*7.85 for mass.
                        Me.S_KCT_COT = Me.sl_cot_th * 2 * Me.bx_cot_th * Me.by1_cot_th
                        Me.S_KCT_COTs = Me.sl_cot_th & "*" & 2 & "*" & Me.bx_cot_th & "*" & Me.by1_cot_th
                        Me.KL_KCT_COT = Me.sl_cot_th * Me.bx_cot_th * Me.by1_cot_th * Me.dayBx_cot_th * 7.85
                        Me.KL_KCT_COTs = Me.sl_cot_th & "*" & Me.bx_cot_th & "*" & Me.by1_cot_th & "*" & Me.dayBx_cot_th & "*" & 7.85
                End Select
            ElseIf LuaChonKL = 2 Then
                ' The area becomes 0 and its string the fixed text, so the numeric area and its
                ' string no longer describe the same formula.
                Me.S_KCT_COT = 0
                Me.S_KCT_COTs = "Tính lại"
                Me.KL_KCT_COT = Me.trong_luong_cot_th
                ' The mass string receives trong_luong_cot_th by implicit conversion to String.
                Me.KL_KCT_COTs = Me.trong_luong_cot_th
            End If
        End Function
    End Class
#End Region

#Region "Tuong"
    ''' <summary>
    ''' All inputs come from the constructor. KL_TUONG must run before the four result fields hold
    ''' anything.
    ''' </summary>
    <Serializable()> _
    Public Class Tuong
        Public Ten_Tuong As String
        Public Soluong_tuong As Decimal
        Public L_Tuong As Decimal
        Public H_Tuong As Decimal
        Public B_Tuong As Decimal
        Public KL_Xay_Tuong As Decimal
        Public KL_Trat_Tuong As Decimal
        Public KL_Xay_Tuongs As String
        Public KL_Trat_Tuongs As String
        Sub New(ByVal Ten_Tuong_ As String, ByVal Soluong_tuong_ As Decimal, ByVal L_Tuong_ As Decimal, ByVal H_Tuong_ As Decimal, ByVal B_Tuong_ As Decimal)
            Me.Ten_Tuong = Ten_Tuong_
            Me.Soluong_tuong = Soluong_tuong_
            Me.L_Tuong = L_Tuong_
            Me.H_Tuong = H_Tuong_
            Me.B_Tuong = B_Tuong_
        End Sub
        ''' <summary>
        ''' Example: 3 walls with L=4, H=3, B=0.2 give 3*4*3*0.2=7.2 and 3*4*3*2=72.
        ''' </summary>
        Public Sub KL_TUONG()
            Me.KL_Xay_Tuong = Me.Soluong_tuong * Me.L_Tuong * Me.H_Tuong * Me.B_Tuong
            ' Independent of B_Tuong; the factor 2 is fixed.
            Me.KL_Trat_Tuong = Me.Soluong_tuong * Me.L_Tuong * Me.H_Tuong * 2
            Me.KL_Xay_Tuongs = Me.Soluong_tuong & "*" & Me.L_Tuong & "*" & Me.H_Tuong & "*" & Me.B_Tuong
            Me.KL_Trat_Tuongs = Me.Soluong_tuong & "*" & Me.L_Tuong & "*" & Me.H_Tuong & "*" & 2
        End Sub
    End Class
#End Region

#Region "Trần"
    ''' <summary>
    ''' KL_TRAN11 combines the room box, column sections and beam footprints from the constructor's
    ''' sixteen inputs.
    ''' </summary>
    <Serializable()> _
    Public Class tran1
        Public Ten_San As String
        Public Soluong_san As Decimal
        Public Lx_san As Decimal
        Public Ly_san As Decimal
        Public H_san As Decimal
        Public Soluong_cot As Decimal
        Public X_cot As Decimal
        Public Y_cot As Decimal
        Public sl_damX As Decimal
        Public L_dam_x As Decimal
        Public B_dam_x As Decimal
        Public H_dam_x As Decimal
        Public sl_dam_y As Decimal
        Public L_dam_y As Decimal
        Public B_dam_y As Decimal
        Public H_dam_y As Decimal
        Public VK_San As Decimal
        Public VK_Sanfull As Decimal
        Public VK_damX As Decimal
        Public VK_Sans As String
        Public VK_Sanfulls As String
        Public VK_damXs As String
        Sub New(ByVal Ten_San_ As String, ByVal Soluong_san_ As Decimal, ByVal Lx_san_ As Decimal, ByVal Ly_san_ As Decimal, ByVal H_san_ As Decimal, ByVal Soluong_cot_ As Decimal, ByVal X_cot_ As Decimal, ByVal Y_cot_ As Decimal, ByVal sl_damX_ As Decimal, ByVal L_dam_x_ As Decimal, ByVal B_dam_x_ As Decimal, ByVal H_dam_x_ As Decimal, ByVal sl_damy_ As Decimal, ByVal L_dam_y_ As Decimal, ByVal B_dam_y_ As Decimal, ByVal H_dam_y_ As Decimal)
            Me.Ten_San = Ten_San_
            Me.Soluong_san = Soluong_san_
            Me.Lx_san = Lx_san_
            Me.Ly_san = Ly_san_
            Me.H_san = H_san_
            Me.Soluong_cot = Soluong_cot_
            Me.X_cot = X_cot_
            Me.Y_cot = Y_cot_
            Me.sl_damX = sl_damX_
            Me.L_dam_x = L_dam_x_
            Me.B_dam_x = B_dam_x_
            Me.H_dam_x = H_dam_x_
            Me.sl_dam_y = sl_damy_
            Me.L_dam_y = L_dam_y_
            Me.B_dam_y = B_dam_y_
            Me.H_dam_y = H_dam_y_
        End Sub
        ''' <summary>
        ''' Adds the perimeter term 2*H*(Lx+Ly) to the footprint and subtracts the column and beam
        ''' footprints. Example: 1*(5*4+2*0.1*9-4*0.3*0.3-2*4*0.2-2*5*0.2) = 20+1.8-0.36-1.6-2 =
        ''' 17.84. Nothing clamps a negative result. Math.Round on Decimal rounds midpoints to even
        ''' by default.
        ''' </summary>
        Public Sub KL_TRAN11()
            Me.VK_San = Math.Round(Me.Soluong_san * (Me.Lx_san * Me.Ly_san + 2 * Me.H_san * (Me.Lx_san + Me.Ly_san) - Me.Soluong_cot * Me.X_cot * Me.Y_cot - Me.sl_damX * Me.L_dam_x * Me.B_dam_x - Me.sl_dam_y * Me.L_dam_y * Me.B_dam_y), 2)
            ' Not rounded, unlike the two neighbouring results.
            Me.VK_Sanfull = Me.Soluong_san * Me.Lx_san * Me.Ly_san
            ' Each beam contributes L*(B+2*H). The column deduction uses H_dam_y for every column.
            ' Example: 2*4*(0.2+2*0.3)+2*5*(0.2+2*0.3)-4*(0.6*2*0.6) = 6.4+8-2.88 = 11.52, with
            ' H_dam_y=0.3... here 0.6 is X+Y.
            Me.VK_damX = Math.Round(Me.sl_damX * Me.L_dam_x * (Me.B_dam_x + 2 * Me.H_dam_x) + Me.sl_dam_y * Me.L_dam_y * (Me.B_dam_y + 2 * Me.H_dam_y) - Me.Soluong_cot * (Me.H_dam_y * 2 * (Me.X_cot + Me.Y_cot)), 2)

            ' The strings show the unrounded expressions, so evaluating them can differ slightly
            ' from the rounded numbers.
            Me.VK_Sans = Me.Soluong_san & "*(" & Me.Lx_san & "*" & Me.Ly_san & "+" & 2 & "*" & Me.H_san & "*(" & Me.Lx_san & "+" & Me.Ly_san & ")-" & Me.Soluong_cot & "*" & Me.X_cot & "*" & Me.Y_cot & "-" & Me.sl_damX & "*" & Me.L_dam_x & "*" & Me.B_dam_x & "-" & Me.sl_dam_y & "*" & Me.L_dam_y & "*" & Me.B_dam_y & ")"
            Me.VK_Sanfulls = Me.Soluong_san & "*" & Me.Lx_san & "*" & Me.Ly_san
            Me.VK_damXs = Me.sl_damX & "*" & Me.L_dam_x & "*(" & Me.B_dam_x & "+" & 2 & "*" & Me.H_dam_x & ")+" & Me.sl_dam_y & "*" & Me.L_dam_y & "*(" & Me.B_dam_y & "+" & 2 & "*" & Me.H_dam_y & ")-" & Me.Soluong_cot & "*(" & Me.H_dam_y & "*" & 2 & "*(" & Me.X_cot & "+" & Me.Y_cot & "))"
        End Sub
    End Class
    ''' <summary>
    ''' Takes the two areas ready-made and only multiplies them by the count. KL_TRAN1 must run
    ''' before the results are set.
    ''' </summary>
    <Serializable()> _
    Public Class tran
        Public Ten_Tran As String
        Public Soluong_tran As Decimal
        Public S_Tran As Decimal
        Public S_Dam As Decimal
        Public KL_Tran As Decimal
        Public KL_Dam As Decimal
        Public KL_Full_dam_san As Decimal
        Public KL_TranS As String
        Public KL_DamS As String
        Public KL_Full_dam_sanS As String
        Sub New(ByVal Ten_Tran_ As String, ByVal Soluong_tran_ As Decimal, ByVal S_Tran_ As Decimal, ByVal S_Dam_ As Decimal)
            Me.Ten_Tran = Ten_Tran_
            Me.Soluong_tran = Soluong_tran_
            Me.S_Tran = S_Tran_
            Me.S_Dam = S_Dam_
        End Sub
        Public Sub KL_TRAN1()
            Me.KL_Tran = Me.Soluong_tran * Me.S_Tran
            Me.KL_Dam = Me.Soluong_tran * Me.S_Dam
            ' Always equals KL_Tran + KL_Dam. Example: 2*(30+12)=84.
            Me.KL_Full_dam_san = Me.Soluong_tran * (Me.S_Tran + Me.S_Dam)
            Me.KL_TranS = Me.Soluong_tran & "*" & Me.S_Tran
            Me.KL_DamS = Me.Soluong_tran & "*" & Me.S_Dam
            Me.KL_Full_dam_sanS = Me.Soluong_tran & "*(" & Me.S_Tran & "+" & Me.S_Dam & ")"
        End Sub
    End Class
#End Region

End Module
