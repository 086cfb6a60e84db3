' Computes unit prices for items from their component resources and adds input quantities into
' per-resource totals. Calculate first clears the totals in _DGT. It then prices each _DMS item by
' summing DM × HeSo × GiaThang over its VLNCM and applying three percentage markups. Each
' positive-quantity _DKL row is matched to a priced item, copies its DonGia, and receives scaled
' component copies whose quantities are added to _DGT. Clone copies same-named properties by
' reflection.
Imports Estimate.Maths
Imports Newtonsoft.Json

Namespace DuToan
Module TinhDonGia
    Sub Calculate(_DKL As List(Of DinhMuc), _DMS As List(Of DinhMuc), _DGT As List(Of DinhMuc), _GT As Double, _LN As Double, _VAT As Double)
        ' The threshold skips zero, negative and near-zero quantities; with none left, the call
        ' returns before anything is reset.
        Dim dmccs = _DKL.Where(Function(x) x.KhoiLuong > 0.00001).ToList
        If dmccs.Count = 0 Then Return

        ' Totals are accumulated below, so they start from zero on each call.
        For Each dmcc In _DGT
            dmcc.KhoiLuong = 0
            dmcc.ThanhTien = 0
        Next

        For Each dm In _DMS
            dm.DonGia = 0
            For Each vlncm In dm.VLNCM
                Dim x As DinhMuc = Nothing
                Dim l = _DGT.Where(Function(u) Strs.Eq(u.MaHieu, vlncm.MaHieu)).ToList
                If l.Count > 1 Then
                    x = l(0)
                ElseIf l.Count = 1 Then
                    x = l(0)
                End If
                If x Is Nothing Then
                    ' Adding a copy of an unmatched component lets the lookup in the quantity pass
                    ' find an entry for every component code.
                    x = Clone(vlncm)
                    _DGT.Add(x)
                End If
                If x IsNot Nothing Then
                    vlncm.GiaThang = x.GiaThang
                    dm.DonGia += vlncm.DM * vlncm.HeSo * vlncm.GiaThang
                End If
            Next
            ' With _GT=10, _LN=5 and _VAT=10, the factor is 1.1 × 1.05 × 1.1 = 1.2705.
            dm.DonGia *= (1 + _GT / 100) * (1 + _LN / 100) * (1 + _VAT / 100)
        Next

        For Each dmcc In dmccs
            Dim l = _DMS.Where(Function(x) Strs.Eq(x.MaHieu, dmcc.MaHieu)).ToList
            Dim dm As DinhMuc = Nothing

            If l.Count > 1 Then
                ' Rows sharing a code are told apart by name compared after Strs.RemoveUnicode; if
                ' no name matches, the row is skipped.
                dm = l.FirstOrDefault(Function(x) Strs.Eq(Strs.RemoveUnicode(x.TenCongViec), Strs.RemoveUnicode(dmcc.TenCongViec)))


            ElseIf l.Count = 1 Then
                dm = l(0)
            End If

            If dm Is Nothing Then Continue For
            dmcc.DonGia = dm.DonGia
            dmcc.VLNCM = New List(Of DinhMuc)
            For Each vlncm In dm.VLNCM
                Dim x = Clone(vlncm)
                ' With row quantity 10, DM 0.5 and HeSo 1.2, the component quantity is 6.
                x.KhoiLuong = dmcc.KhoiLuong * x.DM * x.HeSo
                Dim u = _DGT.FirstOrDefault(Function(f) Strs.Eq(f.MaHieu, vlncm.MaHieu))
                u.KhoiLuong += x.KhoiLuong
                x.DonGia = u.DonGia
                dmcc.VLNCM.Add(x)
            Next
            dmcc.ThanhTien = dmcc.DonGia * dmcc.KhoiLuong
        Next
        For Each car In _DGT
            car.ThanhTien = car.DonGia * car.KhoiLuong
        Next
    End Sub

    Public Function Clone(Of T)(S As T) As T
        ' T needs a parameterless constructor; reference-typed property values are shared rather
        ' than duplicated.
        Dim D As Object = Activator.CreateInstance(GetType(T))
        For Each item In S.GetType().GetProperties()
            For Each subitem In D.GetType().GetProperties()
                If subitem.Name <> item.Name Then
                Else
                    subitem.GetSetMethod().Invoke(D, New Object() {item.GetGetMethod().Invoke(S, Nothing)})
                End If
            Next
        Next
        Return D
    End Function
End Module
End Namespace
