' Edits single footings kept in the shared list SYS_LIST_MONG_DON. Adding reads the text boxes,
' turns millimetre entries into metres, builds a Mong_Don, calls KL_MD, rejects a name already in
' the list, appends the footing and proposes the next name. Picking a name in lib_MD loads that
' footing back into the boxes in millimetres. The list box holds only names, so the name is the
' key that every lookup here matches on.
Imports System.Math

Public Class frm_Mong_Don
    Private Sub frm_Mong_Don_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The main window starts and renews the shared list (New, Open); each load shows the
        ' footings it holds.
        HienThiDanhSach_MD()

    End Sub

    Private Sub btn_default_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btn_default.Click
        Me.Close()
    End Sub

    Private Sub btn_them_md_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btn_them_md.Click
        Dim Ten_md As String = txt_ten_md.Text
        ' Val reads empty or non-numeric text as 0, so a box left empty adds nothing.
        Dim slmd As Decimal = Val(txt_slmd.Text)
        ' fb is the same fixed 0.1 for every footing added from this form; no box sets it.
        Dim fb As Decimal = 0.1D
        ' Box values are millimetres and the footing holds metres, so "1500" becomes 1.5.
        Dim Lx_md As Decimal = Val(txt_Lx_md.Text) / 1000
        Dim Ly_md As Decimal = Val(txt_Ly_md.Text) / 1000
        Dim H1_md As Decimal = Val(txt_H1_md.Text) / 1000
        Dim H2_md As Decimal = Val(txt_H2_md.Text) / 1000
        Dim H3_md As Decimal = Val(txt_H3_md.Text) / 1000
        Dim Cx_md As Decimal = Val(txt_Cx_md.Text) / 1000
        Dim Cy_md As Decimal = Val(txt_Cy_md.Text) / 1000
        Dim fi_de_md As Decimal = Val(txt_fi_de_md.Text)
        Dim a_de_md As Decimal = Val(txt_a_de_md.Text) / 1000
        Dim sl_cc_md As Decimal = Val(txt_sl_cc_md.Text)
        Dim fi_cc_md As Decimal = Val(txt_fi_cc_md.Text)
        Dim fi_dai_cc_md As Decimal = Val(txt_fi_dai_cc_md.Text)
        Dim a_dai_cc_md As Decimal = Val(txt_a_dai_cc_md.Text) / 1000

        Dim mdResult = New Mong_Don(Ten_md, slmd, fb, Lx_md, Ly_md, H1_md, H2_md, H3_md, Cx_md, Cy_md, fi_de_md, a_de_md, sl_cc_md, fi_cc_md, fi_dai_cc_md, a_dai_cc_md)
        ' KL_MD runs before the name check, so it also runs on a footing that is then rejected.
        mdResult.KL_MD()
        'Kiểm tra tên móng đã tồn tại chưa
        If (mdResult Is Nothing) Then
            Return
        End If
        ' Names must be unique because selection and deletion find a footing by its name alone.
        For Each md As Mong_Don In SYS_LIST_MONG_DON
            If md.Ten_md = Ten_md Then
                MessageBox.Show("Tên móng đã tồn tại.", "Lỗi", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return
            End If
        Next

        SYS_LIST_MONG_DON.Add(mdResult) ' thêm móng preset vào list....
        HienThiDanhSach_MD()
        ' tự động cập nhật tên móng tiếp theo
        Dim i As Integer
        ' The number the name ends in is incremented: "M1" -> "M2", "M9" -> "M10", "M19" -> "M20";
        ' a name with none, or no name, gets a 1.
        Dim so As String = Ten_md.Substring(Ten_md.TrimEnd("0123456789".ToCharArray()).Length)
        ' Leading zeros are lost, so "M09" becomes "M10". A digit run too large for Integer fails
        ' TryParse and gets a 1 appended.
        If Integer.TryParse(so, i) Then
            Ten_md = Ten_md.Substring(0, Ten_md.Length - so.Length) & (i + 1).ToString()
        Else
            Ten_md = Ten_md & "1"
        End If
        txt_ten_md.Text = Ten_md
    End Sub
    ''' <summary>
    ''' Holds the footing last matched by the delete loop.
    ''' </summary>
    Dim _mdTimThay As Mong_Don

    Private Sub btn_xoa_md_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btn_xoa_md.Click
        ' Removal happens in SYS_LIST_MONG_DON, not in lib_MD, so the selected items being looped
        ' over do not change until the list box is rebuilt.
        For Each item In lib_MD.SelectedItems
            Dim tenmd As String = CStr(item)
            For Each md As Mong_Don In SYS_LIST_MONG_DON
                If md.Ten_md = tenmd Then
                    _mdTimThay = md
                    Exit For
                End If
            Next
            If _mdTimThay IsNot Nothing Then
                SYS_LIST_MONG_DON.Remove(_mdTimThay)
            End If
        Next
        HienThiDanhSach_MD()
    End Sub

    '================ Hien thi data model len lib_MD===========
    Sub HienThiDanhSach_MD()
        ' The list box is rebuilt from scratch, so it drops deleted footings and follows the
        ' list's order.
        lib_MD.Items.Clear()
        For Each MD As Mong_Don In SYS_LIST_MONG_DON
            lib_MD.Items.Add(MD.Ten_md)
        Next
    End Sub

    Private Sub lib_MD_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles lib_MD.SelectedIndexChanged
        Dim tenmd As String = lib_MD.SelectedItem
        Dim mdChon As Mong_Don = Nothing
        For Each md As Mong_Don In SYS_LIST_MONG_DON
            If md.Ten_md = tenmd Then
                mdChon = md
                Exit For
            End If
        Next
        ' Returns when nothing is selected or no footing has the selected name.
        If mdChon Is Nothing Then
            Return
        End If

        ' KL_MD runs before the fields are copied out, so anything it computes is up to date when
        ' shown.
        mdChon.KL_MD()

        With mdChon

            txt_ten_md.Text = .Ten_md
            txt_slmd.Text = .slmd
            ' Metres go back to whole millimetres, e.g. 1.5 becomes 1500.
            txt_Lx_md.Text = Round(.Lx_md * 1000, 0)
            txt_Ly_md.Text = Round(.Ly_md * 1000, 0)
            txt_H1_md.Text = Round(.H1_md * 1000, 0)
            txt_H2_md.Text = Round(.H2_md * 1000, 0)
            txt_H3_md.Text = Round(.H3_md * 1000, 0)
            txt_Cx_md.Text = Round(.Cx_md * 1000, 0)
            txt_Cy_md.Text = Round(.Cy_md * 1000, 0)
            txt_fi_de_md.Text = .fi_de_md
            txt_a_de_md.Text = Round(.a_de_md * 1000, 0)
            txt_sl_cc_md.Text = .sl_cc_md
            txt_fi_cc_md.Text = .fi_cc_md
            txt_fi_dai_cc_md.Text = .fi_dai_cc_md
            txt_a_dai_cc_md.Text = Round(.a_dai_cc_md * 1000, 0)

            ' Shows dao_dat_may_md rounded to a whole number.
            TextBox1.Text = Round(.dao_dat_may_md, 0)
        End With
    End Sub
End Class
