' Reads and writes the tab-separated text files behind the norm list and the price list, and
' builds working lists from them. TaiFile groups each item row with the component rows under it,
' SaveFileDM writes that two-level layout back, and TaiFileGiaThang and SaveFileGiaThang do the
' same for flat price rows. The quantity functions copy norms and attach quantities to them, and
' the CDouble overloads turn field text into numbers for the readers.
Namespace DuToan
Module TaiFileDinhMuc
    Public Function TaiFile(Optional path As String = Nothing, Optional goc As Boolean = False) As List(Of DinhMuc)
        Dim dm As New List(Of DinhMuc)

        ' Each line with a non-empty first field starts a parent item. The lines after it, up to
        ' the next such line, are its components. goc reads the norms the program ships.
        Dim lines() = If(goc, ReadShippedFile(LoaiFile.DinhMuc), ReadSampleFile(LoaiFile.DinhMuc))
        For i As Integer = 0 To lines.Length - 1
            Dim line() = lines(i).Split(vbTab)

            ' Fields are trimmed, and lines with fewer than two fields, such as blank lines, are
            ' skipped.
            Dim l As List(Of String) = line.Select(Function(x) x.Trim).ToList
            If l.Count < 2 Then
                Continue For
            End If
            ' A parent needs at least five fields; its name comes from field 3, and field 2 is not
            ' read.
            If l(0) <> "" AndAlso l.Count > 4 Then
                Dim d As New DinhMuc
                d.MaHieu = l(1)
                d.TenCongViec = l(3)
                d.DonVi = l(4)
                d.VLNCM = New List(Of DinhMuc)

                For j As Integer = i + 1 To lines.Length - 1
                    Dim line1() = lines(j).Split(vbTab)

                    Dim l1 As List(Of String) = line1.Select(Function(x) x.Trim).ToList
                    ' A component line has more than five fields and an empty first field; lines
                    ' whose code in field 2 is GT, LN or VAT, in any case, are left out.
                    If l1.Count > 5 AndAlso l1(0) = "" Then
                        If l1(2).ToUpper <> "GT" AndAlso l1(2).ToUpper <> "LN" AndAlso l1(2).ToUpper <> "VAT" Then
                            Dim dmd As New DinhMuc

                            dmd.MaHieu = l1(2)
                            dmd.TenCongViec = l1(3)
                            dmd.DonVi = l1(4)
                            ' Commas become points before parsing, so a norm written as 0,25 is
                            ' passed on as 0.25; text that fails to parse gives 0.
                            dmd.DM = CDouble(l1(5).Replace(",", "."))
                            dmd.HeSo = 1

                            ' The factor stays 1 unless field 7 exists; an empty or unparsable
                            ' field 7 then gives 0, not 1.
                            If l1.Count > 7 Then
                                dmd.HeSo = CDouble(l1(7).Replace(",", ".").Trim)
                            End If
                            d.VLNCM.Add(dmd)
                            ' Type comes from the code: exactly NC gets NC, a code containing V or
                            ' TT gets VL (V01 gives VL), and any other code, such as M05, gets M.
                            If l1(2).ToUpper = "NC" Then
                                dmd.LoaiDinhMuc = LoaiDinhMuc.NC
                            ElseIf l1(2).ToUpper.Contains("V") OrElse l1(2).ToUpper.Contains("TT") Then
                                dmd.LoaiDinhMuc = LoaiDinhMuc.VL
                            Else
                                dmd.LoaiDinhMuc = LoaiDinhMuc.M
                            End If
                        End If
                    End If

                    ' The scan ends at the next line with a non-empty first field; that line
                    ' failed the component test above and is left for the outer loop.
                    If l1(0) <> "" Then
                        Exit For
                    End If
                Next
                ' STT is renumbered from 1 in reading order, whatever the file's first field held.
                d.STT = (1 + dm.Count).ToString
                dm.Add(d)
            End If
        Next

        ' Group names go by fixed positions, so the list must hold at least 97 items or indexing
        ' throws; items outside these ranges keep their HangMuc.
        For i = 0 To 7
            dm(i).HangMuc = "MÓNG ĐƠN"
        Next

        For i = 8 To 15
            dm(i).HangMuc = "MÓNG BĂNG"
        Next

        For i = 16 To 24
            dm(i).HangMuc = "MÓNG CỌC"
        Next

        For i = 88 To 96
            dm(i).HangMuc = "HOÀN THIỆN PHẦN TRẦN"
        Next

        Return dm
    End Function

    Public Sub SaveFileDM(dms As List(Of DinhMuc))
        Dim lst As List(Of String) = New List(Of String)
        For Each dm In dms
            ' Parent lines carry six fields and component lines nine, so TaiFile finds code in
            ' field 2, norm in 5 and factor in 7; each item's VLNCM must be a list, not Nothing.
            Dim line As String = String.Join(vbTab, {dm.STT, dm.MaHieu, "", dm.TenCongViec, dm.DonVi, ""})
            lst.Add(line)

            For Each vlncm In dm.VLNCM
                Dim line2 As String = String.Join(vbTab, {"", "", vlncm.MaHieu, vlncm.TenCongViec, vlncm.DonVi, vlncm.DM, "", vlncm.HeSo, ""})
                lst.Add(line2)
            Next
        Next
        System.IO.File.WriteAllLines(IO.Path.Combine(AssemblyDirectory, "Data", LoaiFile.DinhMuc.ToString & ".txt"), lst)
    End Sub

    Public Function TaiFileKhoiLuong() As List(Of DinhMuc)
        Dim dm As List(Of DinhMuc) = New List(Of DinhMuc)
        Dim lines() = ReadSampleFile(LoaiFile.KhoiLuongMau)

        For i As Integer = 0 To lines.Length - 1
            Dim line() = lines(i).Split(vbTab)

            Dim l As List(Of String) = line.Select(Function(x) x.Trim).ToList

            ' Quantity rows are flat, with STT, code, name, unit and quantity in fields 0 to 4 and
            ' no component rows.
            If l(0) <> "" AndAlso l.Count >= 5 Then
                Dim d As New DinhMuc
                d.STT = l(0)
                d.MaHieu = l(1)
                d.TenCongViec = l(2)
                d.DonVi = l(3)
                d.KhoiLuong = CDouble(l(4).Replace(",", "."))
                dm.Add(d)
            End If
        Next

        Return dm
    End Function

    Public Function TaiFileKhoiLuongDemo(DMS As List(Of DinhMuc))
        Dim dm As List(Of DinhMuc) = New List(Of DinhMuc)

        For i As Integer = 0 To DMS.Count - 1
            ' The result has one item per norm, each with quantity 1.
            Dim d = DMS(i).Clone
            d.KhoiLuong = 1
            dm.Add(d)
        Next

        Return dm
    End Function

    Public Sub UpdateDM(DMS As DinhMuc, kl As Double, hm As String, diengiai As List(Of String))
        ' The item is changed in place and keeps the caller's diengiai list itself, not a copy.
        DMS.KhoiLuong = kl
        DMS.HangMuc = hm
        DMS.DienGiai = diengiai

    End Sub

    Public Function TaiFileKhoiLuong(DMS As List(Of DinhMuc), kls As List(Of Double)) As List(Of DinhMuc)
        Dim dm As List(Of DinhMuc) = New List(Of DinhMuc)
        ' Items pair up by position and the shorter list sets the length: 5 norms and 3 quantities
        ' give 3 items.
        For i As Integer = 0 To Math.Min(kls.Count, DMS.Count) - 1
            Dim d = DMS(i).Clone
            d.KhoiLuong = kls(i)
            dm.Add(d)
        Next

        Return dm
    End Function

    Public Function TaiFileGiaThang() As List(Of DinhMuc)
        Dim dm As List(Of DinhMuc) = New List(Of DinhMuc)

        Dim lines() = ReadSampleFile(LoaiFile.GiaThangMau)

        For i As Integer = 0 To lines.Length - 1
            Dim line() = lines(i).Split(vbTab)

            Dim l As List(Of String) = line.Select(Function(x) x.Trim).ToList

            If l(0) <> "" AndAlso l.Count >= 5 Then
                Dim d As New DinhMuc
                d.STT = l(0)
                d.MaHieu = l(1)
                d.TenCongViec = l(2)
                d.DonVi = l(3)
                ' Commas are removed as thousands separators, not turned into points, so 1,250,000
                ' parses as 1250000; DonGia and GiaThang start equal.
                d.DonGia = CDouble(l(4).Replace(",", ""))
                d.GiaThang = CDouble(l(4).Replace(",", ""))
                ' Same type rule as TaiFile, applied to the code in field 1.
                If l(1).ToUpper = "NC" Then
                    d.LoaiDinhMuc = LoaiDinhMuc.NC
                ElseIf l(1).ToUpper.Contains("V") OrElse l(1).ToUpper.Contains("TT") Then
                    d.LoaiDinhMuc = LoaiDinhMuc.VL
                Else
                    d.LoaiDinhMuc = LoaiDinhMuc.M
                End If
                dm.Add(d)
            End If
        Next

        Return dm
    End Function

    Public Sub SaveFileGiaThang(dms As List(Of DinhMuc))
        Dim lst As List(Of String) = New List(Of String)
        For i As Integer = 0 To dms.Count - 1
            ' Rows are numbered from 0, which TaiFileGiaThang accepts because it only needs a
            ' non-empty first field.
            Dim line As String = String.Join(vbTab, {i.ToString, dms(i).MaHieu, dms(i).TenCongViec, dms(i).DonVi, dms(i).GiaThang})
            lst.Add(line)
        Next
        System.IO.File.WriteAllLines(IO.Path.Combine(AssemblyDirectory, "Data", LoaiFile.GiaThangMau.ToString() & ".txt"), lst)
    End Sub

    Public Function CDouble(obj As Object, Optional def As Double = 0) As Double
        Dim res As Double = def
        Try
            ' TryParse sets res to 0 when the text is not a number, so def is returned only when
            ' getting the text throws, for example for a null obj.
            Double.TryParse(obj.ToString, res)
        Catch
        End Try
        Return res
    End Function

    ''' <summary>
    ''' Same rule as the Object overload, applied to the control's Text.
    ''' </summary>
    Public Function CDouble(obj As TextBox, Optional def As Double = 0) As Double
        Dim res As Double = def
        Try
            Double.TryParse(obj.Text, res)
        Catch
        End Try
        Return res
    End Function

    Public Function CDouble(obj As Label, Optional def As Double = 0) As Double
        Dim res As Double = def
        Try
            Double.TryParse(obj.Text, res)
        Catch
        End Try
        Return res
    End Function

End Module
End Namespace
