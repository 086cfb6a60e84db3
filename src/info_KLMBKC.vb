''' <summary>
''' Holds public numeric fields grouped by shared name stems; all are Double values starting at zero
''' except Count, an Integer starting at one.
''' </summary>
Public Class info_KLMBKC
   Public Count As Integer = 1
   Public Soluong_san As Double = 0
   Public Lx_san As Double = 0
   Public Ly_san As Double = 0
   Public H_san As Double = 0
   Public sl_dam_y As Double = 0
   Public L_dam_y As Double = 0
   Public B_dam_y As Double = 0
   Public H_dam_y As Double = 0
   Public sl_dam_x As Double = 0
   Public L_dam_x As Double = 0
   Public B_dam_x As Double = 0
   Public H_dam_x As Double = 0
   Public Soluong_cot As Double = 0
   Public H_cot As Double = 0
   Public X_cot As Double = 0
   Public Y_cot As Double = 0
End Class
