Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Text.RegularExpressions

Partial Module mdl_est


    Private excelApp As Microsoft.Office.Interop.Excel.Application ' Ứng dụng Excel
    Public link_WB As String = "https://landing.example/espro"
    Public link_YTB As String = "https://www.youtube.com/playlist?list=PLACEHOLDER_PLAYLIST"
    Public link_FB As String = "https://www.facebook.com/groups/example-group"
    Public link_ZL As String = "https://zalo.me/g/example-group"
    Public excelFilePath As String = Return_App_Path() & "Data\Data.esp" ' Đường dẫn đến tệp Excel
    Public excelFilePath_Full As String = Return_App_Path() & "SampleFile.xlsx" ' Đường dẫn đến tệp Excel


#Region "Function Open Save .est"

    ''' <summary>
    ''' This is kept only in memory for the session and is shared by Open_est and Save_est.
    ''' </summary>
    Private _lastOpenDir As String = ""
    Private _xlClassId As String = "Excel.Application"
    Public Sub Open_est(formInstance As Form)
        Try
            Dim dlg As New OpenFileDialog()
            dlg.Filter = "Estimate files (*.est)|*.est"
            dlg.Title = "Open Estimate file"
            dlg.DefaultExt = ".est"
            dlg.CheckFileExists = True
            dlg.CheckPathExists = True
            If Not String.IsNullOrEmpty(_lastOpenDir) AndAlso Directory.Exists(_lastOpenDir) Then
                dlg.InitialDirectory = _lastOpenDir
            End If

            If dlg.ShowDialog() <> DialogResult.OK Then Return ' người dùng hủy

            Dim estPath = dlg.FileName
            _lastOpenDir = Path.GetDirectoryName(estPath)

            ' Đọc xml, deserialize, apply
            Dim xml = File.ReadAllText(estPath)
            ' A parse failure here jumps to the catch below. No settings are applied and the .dat
            ' and .dgv files are not read.
            Dim states As List(Of StateControl) = DeserializeXmlStringToObject(Of List(Of StateControl))(xml)

            ' Form settings are restored before the grid files are loaded.
            RestoreSettingsToForm(formInstance, states)

            ' Companion files share the .est base name and folder. Either one may be missing, and
            ' it is then skipped.
            Dim datPath = Path.GetDirectoryName(estPath) & "\" & Path.GetFileNameWithoutExtension(estPath) & ".dat"
            If File.Exists(datPath) Then
                LoadDataFromFile(datPath)
            End If

            Dim dgvPath = Path.GetDirectoryName(estPath) & "\" & Path.GetFileNameWithoutExtension(estPath) & ".dgv"
            If File.Exists(dgvPath) Then
                LoadData123FromFile(dgvPath, formInstance)
            End If

            ' The title is set only when every step above succeeded.
            formInstance.Text = "ESPro — " & Path.GetFileNameWithoutExtension(estPath)
        Catch ex As Exception
            MessageBox.Show("Lỗi mở file: " & ex.Message, "Lỗi", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Public Sub Save_est(formInstance As Form)
        Try
            Dim dlg As New SaveFileDialog()
            dlg.Filter = "Estimate files (*.est)|*.est"
            dlg.Title = "Save Estimate file"
            dlg.DefaultExt = ".est"
            dlg.AddExtension = True

            If Not String.IsNullOrEmpty(_lastOpenDir) AndAlso Directory.Exists(_lastOpenDir) Then
                dlg.InitialDirectory = _lastOpenDir
            End If

            If dlg.ShowDialog() <> DialogResult.OK Then Return ' người dùng hủy

            Dim estPath = dlg.FileName
            _lastOpenDir = Path.GetDirectoryName(estPath)

            ' Lấy chuỗi XML và ghi ra file
            Dim xml = GetStringFromControlState(formInstance)
            ' The .est is written first. If a later step throws, the .est is already on disk while
            ' the .dat or .dgv may still hold older data.
            File.WriteAllText(estPath, xml)


            Dim datPath = Path.GetDirectoryName(estPath) & "\" & Path.GetFileNameWithoutExtension(estPath) & ".dat"
            SaveDataToFile(datPath)

            Dim dgvPath = Path.GetDirectoryName(estPath) & "\" & Path.GetFileNameWithoutExtension(estPath) & ".dgv"
            SaveData123ToFile(dgvPath, formInstance)

            ' sau khi Save thành công
            formInstance.Text = "ESPro — " & Path.GetFileNameWithoutExtension(estPath)
            MessageBox.Show("Đã lưu: " & estPath, "Thành công", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            MessageBox.Show("Lỗi lưu file: " & ex.Message, "Lỗi", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Tab-separated with one line per row, so a cell containing a tab or line break splits into
    ''' extra columns or rows on load. Values are written as text, so their types are lost.
    ''' </summary>
    Private Sub SaveData123ToFile(filePath As String, formInstance As Form)
        Try
            Dim dgv = DirectCast(formInstance.Controls.Find("Data123", True).FirstOrDefault(), DataGridView)
            ' An empty table writes an empty file, so Open empties the table too.
            If dgv Is Nothing Then Return ' Nếu không có dữ liệu, bỏ qua

            Using writer As New StreamWriter(filePath, False, Text.Encoding.UTF8)
                For Each row As DataGridViewRow In dgv.Rows
                    If row.IsNewRow Then Continue For ' Bỏ qua dòng trống cuối cùng
                    Dim lineValues As New List(Of String)
                    For Each cell As DataGridViewCell In row.Cells
                        lineValues.Add((If(cell.Value, "")).ToString())
                    Next
                    writer.WriteLine(String.Join(vbTab, lineValues)) ' Dùng TAB để phân cách giá trị
                Next
            End Using
        Catch ex As Exception
            Debug.WriteLine("Lỗi lưu Data123: " & ex.Message)
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Values beyond the column count are dropped, and missing ones stay Nothing. An empty line
    ''' adds a row with only the first cell set to an empty string.
    ''' </summary>
    Private Sub LoadData123FromFile(filePath As String, formInstance As Form)
        Try
            Dim dgv = DirectCast(formInstance.Controls.Find("Data123", True).FirstOrDefault(), DataGridView)
            If dgv Is Nothing Then Return ' Nếu không tìm thấy DataGridView, bỏ qua

            Dim lines = File.ReadAllLines(filePath, Text.Encoding.UTF8)

            ' Xóa dữ liệu cũ trước khi nhập file mới
            While dgv.Rows.Count > 1
                dgv.Rows.RemoveAt(0)
            End While

            ' 🔹 Xóa dòng cuối cùng (nếu còn sót), but not the new-row placeholder
            If dgv.Rows.Count > 0 AndAlso Not dgv.Rows(0).IsNewRow Then dgv.Rows.RemoveAt(0)

            ' Duyệt từng dòng trong file .dgv
            For Each line In lines
                Dim values = line.Split(vbTab) ' Dùng TAB để phân tách giá trị

                ' Đảm bảo số cột khớp với số lượng giá trị tách được
                Dim rowValues = New Object(dgv.Columns.Count - 1) {}
                For i As Integer = 0 To Math.Min(values.Length, dgv.Columns.Count) - 1
                    rowValues(i) = values(i)
                Next

                ' Thêm dòng vào DataGridView
                dgv.Rows.Add(rowValues)
            Next
        Catch ex As Exception
            Debug.WriteLine("Lỗi đọc Data123: " & ex.Message)
            Throw
        End Try
    End Sub

#End Region

    Function TrongLuong_ThepLuoi(SoLuongCK As Decimal, DaiX As Decimal, DaiY As Decimal, Phix As Decimal, Phiy As Decimal, Ax As Decimal, Ay As Decimal)
        ' A zero spacing returns 0 before the divisions below. With no declared return type, the
        ' result is an Object holding either an Integer 0 or a Decimal.
        If Ax = 0 OrElse Ay = 0 Then Return 0

        ' The factor is 7850 / 1,000,000 × π / 4 ≈ 0.0061654, and weight is length × factor ×
        ' Phi². For example, a length of 1 with Phi 10 gives about 0.62.
        Dim KhoiLuongRieng As Decimal = 7850 / 1000000 * Math.PI / 4
        ' The bar count along X is spacing intervals plus one. For example, DaiY 3 with Ax 0.2
        ' gives 16 bars, each DaiX long. Math.Round on Decimal rounds halves to even, so 2.5
        ' becomes 2.
        Dim SL_x As Decimal = Math.Round(DaiY / Ax, 0) + 1

        Dim Dai_x = SL_x * DaiX 'Lấy theo dạng vật thể dài
        ' The ^ operator works in Double, so this product is Double. Each direction is rounded to
        ' 2 decimals before the two are added and multiplied by SoLuongCK.
        Dim Trong_lg_x As Double = Dai_x * KhoiLuongRieng * Phix ^ 2 'Trọng lượng Dai_x*KLR*Phi^2
        Dim Trong_lg_x_lam_tron As Decimal = Math.Round(Trong_lg_x, 2)

        Dim SL_y As Decimal = Math.Round(DaiX / Ay, 0) + 1

        Dim Dai_y = SL_y * DaiY 'Lấy theo dạng vật thể dài
        Dim Trong_lg_y As Double = Dai_y * KhoiLuongRieng * Phiy ^ 2 'Trọng lượng Dai_y*KLR*Phi^2
        Dim Trong_lg_y_lam_tron As Decimal = Math.Round(Trong_lg_y, 2)

        Dim TrongLuongThepLuoi As Decimal = SoLuongCK * (Trong_lg_x_lam_tron + Trong_lg_y_lam_tron)
        Return TrongLuongThepLuoi

    End Function

    ''' <summary>
    ''' This is the same mesh calculation as TrongLuong_ThepLuoi, multiplied by the number of layers
    ''' SL_LOP_Thep. It returns 0 when either spacing is zero.
    ''' </summary>
    Function TrongLuong_ThepSan(SoLuongCK As Decimal, DaiX As Decimal, DaiY As Decimal, Phix As Decimal, Phiy As Decimal, Ax As Decimal, Ay As Decimal, SL_LOP_Thep As Decimal) As Decimal
        If Ax = 0 OrElse Ay = 0 Then Return 0.0

        Dim KhoiLuongRieng As Decimal = 7850 / 1000000 * Math.PI / 4

        ' Phương X
        Dim SL_x As Decimal = Math.Round(DaiY / Ax, 0) + 1
        Dim Dai_x As Decimal = SL_x * DaiX
        Dim Trong_lg_x As Decimal = Math.Round(Dai_x * KhoiLuongRieng * CDec(Phix) ^ 2, 2)

        ' Phương Y
        Dim SL_y As Decimal = Math.Round(DaiX / Ay, 0) + 1
        Dim Dai_y As Decimal = SL_y * DaiY
        Dim Trong_lg_y As Decimal = Math.Round(Dai_y * KhoiLuongRieng * CDec(Phiy) ^ 2, 2)

        ' Tổng trọng lượng thép sàn
        Dim TrongLuongThepSan As Decimal = SL_LOP_Thep * SoLuongCK * (Trong_lg_x + Trong_lg_y)
        Return TrongLuongThepSan
    End Function

    ''' <summary>
    ''' The stirrup outline is 2 × (B − 0.05 + H − 0.05 + 0.06). For example, B 0.2 and H 0.3 give
    ''' 0.92. Dai 3 with A 0.15 gives 21 stirrups per member.
    ''' </summary>
    Function TrongLuong_ThepDai(SoLuongCK As Decimal, Dai As Decimal, B As Decimal, H As Decimal, Phi As Decimal, A As Decimal)
        If A = 0 Then Return 0

        Dim KhoiLuongRieng As Decimal = 7850 / 1000000 * Math.PI / 4

        Dim DM_B As Decimal = B - 0.05
        Dim DM_H As Decimal = H - 0.05
        Dim L_Chan As Decimal = 0.06
        Dim Chu_vi As Decimal = 2 * (DM_B + DM_H + L_Chan)
        Dim Sl_dai As Decimal = Math.Round(Dai / A, 0) + 1
        Dim Dai_dai As Decimal = Sl_dai * SoLuongCK
        ' This holds total length, not weight. The factor and Phi² are applied on the next line,
        ' and only that final value is rounded.
        Dim Trong_lg_dai As Decimal = Chu_vi * Dai_dai
        Dim Trong_lg_dai_lam_tron As Decimal = Math.Round(Trong_lg_dai * KhoiLuongRieng * Phi ^ 2, 2)
        Return Trong_lg_dai_lam_tron

    End Function

    ''' <summary>
    ''' There is no spacing here, so there is no zero check. The weight is Dai × SoLuong × SoLuongCK
    ''' × factor × Phi², rounded to 2 decimals.
    ''' </summary>
    Function TrongLuong_ThepChinh(SoLuongCK As Decimal, Dai As Decimal, SoLuong As Decimal, Phi As Decimal)
        Dim KhoiLuongRieng As Decimal = 7850 / 1000000 * Math.PI / 4

        ' Trọng lượng thép chính
        Dim thepchinh As Decimal = SoLuong * SoLuongCK
        Dim Dai_thep_chinh As Decimal = Dai * thepchinh
        Dim Trong_lg_thep_chinh As Double = Dai_thep_chinh * KhoiLuongRieng * Phi ^ 2
        Dim Trong_lg_thep_chinh_lam_tron As Decimal = Math.Round(Trong_lg_thep_chinh, 2)
        Return Trong_lg_thep_chinh_lam_tron
    End Function

    Function Tinh_Dai_tuong(Tong_L_Dam As Decimal, ByVal selectedValue As String) As Decimal

        ' Building types match only on the exact text, including diacritics. Any other text falls
        ' to Case Else.
        Select Case selectedValue
            Case "Nhà phố"
                Return Tong_L_Dam * 0.75
            Case "Biệt thự"
                Return Tong_L_Dam * 0.8
            Case "Chung cư"
                Return Tong_L_Dam * 0.7
            Case "Trường học"
                Return Tong_L_Dam * 0.72
            Case "Công cộng"
                Return Tong_L_Dam * 0.65
            Case Else
                Return Tong_L_Dam * 0.7

        End Select

    End Function

    ''' <summary>
    ''' One storey gives 1. For example, 4 storeys of "Nhà phố" give 3 × 2 + 1 = 7. Zero storeys
    ''' give a negative count.
    ''' </summary>
    Function Tinh_so_phong_wc(So_tang As Decimal, ByVal selectedValue As String) As Decimal

        Select Case selectedValue
            Case "Nhà phố"
                Return (So_tang - 1) * 2 + 1
            Case "Biệt thự"
                Return (So_tang - 1) * 3 + 1
            Case "Chung cư"
                Return (So_tang - 1) * 2 + 1
            Case "Trường học"
                Return (So_tang - 1) * 4 + 1
            Case "Công cộng"
                Return (So_tang - 1) * 4 + 1
            Case Else
                Return (So_tang - 1) * 2 + 1

        End Select

    End Function

    ''' <summary>
    ''' For example, 4 storeys of "Nhà phố" give 6. "Trường học" and "Công cộng" always give 0.
    ''' </summary>
    Function Tinh_so_phong_ngu(So_tang As Decimal, ByVal selectedValue As String) As Decimal

        Select Case selectedValue
            Case "Nhà phố"
                Return (So_tang - 1) * 2
            Case "Biệt thự"
                Return (So_tang - 1) * 3
            Case "Chung cư"
                Return (So_tang - 1) * 2
            Case "Trường học"
                Return 0
            Case "Công cộng"
                Return 0
            Case Else
                Return (So_tang - 1) * 2

        End Select

    End Function

    Function Tinh_S_latwc_san(Sophong As Decimal, ByVal selectedValue As String) As Decimal

        Select Case selectedValue
            Case "Nhà phố"
                Return Sophong * 4.5
            Case "Biệt thự"
                Return Sophong * 5.4
            Case "Chung cư"
                Return Sophong * 4.05
            Case "Trường học"
                Return Sophong * 10
            Case "Công cộng"
                Return Sophong * 6
            Case Else
                Return Sophong * 4.5
        End Select

    End Function

    ''' <summary>
    ''' The result can go negative when S_san is smaller than the deduction. The Decimal minus
    ''' Double arithmetic is done in Double and converted back on return.
    ''' </summary>
    Function Tinh_S_lat_san(S_san As Decimal, ByVal selectedValue As String) As Decimal

        Select Case selectedValue
            Case "Nhà phố"
                Return S_san - 12.8
            Case "Biệt thự"
                Return S_san - 14.4
            Case "Chung cư"
                Return S_san
            Case "Trường học"
                Return S_san - 29.160000000000004
            Case "Công cộng"
                Return S_san - 19.44
            Case Else
                Return S_san - 29.160000000000004
        End Select

    End Function

    Function Tinh_S_opwc_san(Sophong As Decimal, ByVal selectedValue As String) As Decimal

        Select Case selectedValue
            Case "Nhà phố"
                Return Sophong * 19.619999999999997
            Case "Biệt thự"
                Return Sophong * 21.06
            Case "Chung cư"
                Return Sophong * 18.18
            Case "Trường học"
                Return Sophong * 29.64
            Case "Công cộng"
                Return Sophong * 20.04
            Case Else
                Return Sophong * 19.619999999999997
        End Select

    End Function

    ''' <summary>
    ''' For example, 4 storeys of "Nhà phố" give 6 × 2.64 + 7 × 1.98 + 8.4 = 38.1. The sum is
    ''' computed in Double and converted to Decimal on return. "Trường học" and "Công cộng" scale
    ''' with floor area instead.
    ''' </summary>
    Function Tinh_Cua(S_san As Decimal, So_tang As Decimal, ByVal selectedValue As String) As Decimal

        Select Case selectedValue
            Case "Nhà phố"
                Return Tinh_so_phong_ngu(So_tang, selectedValue) * 2.2 * 1.2 + Tinh_so_phong_wc(So_tang, selectedValue) * 2.2 * 0.9 + 8.399999999999999
            Case "Biệt thự"
                Return Tinh_so_phong_ngu(So_tang, selectedValue) * 2.2 * 1.2 + Tinh_so_phong_wc(So_tang, selectedValue) * 2.2 * 1 + 8.399999999999999 + Tinh_so_phong_ngu(So_tang, selectedValue) * 1.5 * 1.2 * 0.5
            Case "Chung cư"
                Return Tinh_so_phong_ngu(So_tang, selectedValue) * 2.2 * 1 + Tinh_so_phong_wc(So_tang, selectedValue) * 2.2 * 0.8 + (1.8 * 2.2) + Tinh_so_phong_ngu(So_tang, selectedValue) * 1.5 * 1.2 * 0.2
            Case "Trường học"
                Return S_san * 0.23
            Case "Công cộng"
                Return S_san * 0.25
            Case Else
                Return Tinh_so_phong_ngu(So_tang, selectedValue) * 2.2 * 1.2 + Tinh_so_phong_wc(So_tang, selectedValue) * 2.2 * 0.9 + 8.399999999999999
        End Select

    End Function

    ''' <summary>
    ''' Case Else gives 1.15, which is not the value of any named type.
    ''' </summary>
    Function Tinh_he_so_thang(ByVal selectedValue As String) As Decimal

        Select Case selectedValue
            Case "Nhà phố"
                Return 1.0
            Case "Biệt thự"
                Return 1.3
            Case "Chung cư"
                Return 1
            Case "Trường học"
                Return 1.2
            Case "Công cộng"
                Return 1.1
            Case Else
                Return 1.15
        End Select

    End Function

    ''' <summary>
    ''' This is a fixed amount per building type and does not depend on the storey count.
    ''' </summary>
    Function Tu_bep(ByVal selectedValue As String) As Decimal
        Select Case selectedValue
            Case "Nhà phố"
                Return 5.5
            Case "Biệt thự"
                Return 8
            Case "Chung cư"
                Return 5
            Case "Trường học"
                Return 0
            Case "Công cộng"
                Return 0
            Case Else
                Return 0
        End Select
    End Function


    Function Tu_ao(So_tang As Decimal, ByVal selectedValue As String) As Decimal
        Select Case selectedValue
            Case "Nhà phố"
                Return Tinh_so_phong_ngu(So_tang, selectedValue) * 2.5
            Case "Biệt thự"
                Return Tinh_so_phong_ngu(So_tang, selectedValue) * 3
            Case "Chung cư"
                Return Tinh_so_phong_ngu(So_tang, selectedValue) * 2.2
            Case "Trường học"
                Return 0
            Case "Công cộng"
                Return 0
            Case Else
                Return 0
        End Select
    End Function

    Function Tu_lavabo(So_tang As Decimal, ByVal selectedValue As String) As Decimal
        Select Case selectedValue
            Case "Nhà phố"
                Return Tinh_so_phong_wc(So_tang, selectedValue) * 1.5
            Case "Biệt thự"
                Return Tinh_so_phong_wc(So_tang, selectedValue) * 2
            Case "Chung cư"
                Return Tinh_so_phong_wc(So_tang, selectedValue) * 1.2
            Case "Trường học"
                Return 0
            Case "Công cộng"
                Return 0
            Case Else
                Return 0
        End Select
    End Function

    ''' <summary>
    ''' Unlike Tinh_so_phong_wc, this is storeys × k with no "+ 1", and it is 0 for every type other
    ''' than the first three.
    ''' </summary>
    Function so_phong_wc(So_tang As Decimal, ByVal selectedValue As String) As Decimal
        Select Case selectedValue
            Case "Nhà phố"
                Return So_tang * 2
            Case "Biệt thự"
                Return So_tang * 3
            Case "Chung cư"
                Return So_tang * 2
            Case "Trường học"
                Return 0
            Case "Công cộng"
                Return 0
            Case Else
                Return 0
        End Select
    End Function

    ''' <summary>
    ''' Every region and price-type pair maps to one group. The six named regions take consecutive
    ''' groups of five from 10 to 39, and any other region takes 5 to 9. For example, Đà Nẵng with
    ''' "Chỉ giá máy" gives 23, which maps to 17.
    ''' </summary>
    Function KhuVuc_LoaiDonGia(ByVal selectedKhuVuc As String, ByVal selectedLoaiDon_Gia As String) As Decimal

        Dim Kh As Integer
        ' Chọn vùng
        Select Case selectedKhuVuc
            Case "Hà Nội"
                Kh = 10
            Case "Đà Nẵng"
                Kh = 20
            Case "TP Hồ Chí Minh"
                Kh = 30
            Case "Miền Bắc"
                Kh = 40
            Case "Miền Trung"
                Kh = 50
            Case "Miền Nam"
                Kh = 60
            Case Else
                Kh = 70
        End Select

        ' Chọn loại đơn giá
        Dim Ldg As Integer
        Select Case selectedLoaiDon_Gia
            Case "Chỉ giá vật liệu"
                Ldg = 1
            Case "Chỉ giá nhân công"
                Ldg = 2
            Case "Chỉ giá máy"
                Ldg = 3
            Case "Nhân công + Máy"
                Ldg = 4
            Case Else
                Ldg = 5
        End Select

        ' Gửi về Khoảng để tìm vùng đơn giá cụ thể
        Dim Khoảng As Integer = Kh + Ldg

        Dim Khoảng_tim As Integer

        ' Kh is always a multiple of 10 from 10 to 70 and Ldg is always 1 to 5, so every possible
        ' sum has a case and Khoảng_tim is never left at 0.
        Select Case Khoảng
            Case 11
                Khoảng_tim = 10
            Case 12
                Khoảng_tim = 11
            Case 13
                Khoảng_tim = 12
            Case 14
                Khoảng_tim = 13
            Case 15
                Khoảng_tim = 14

            Case 21
                Khoảng_tim = 15
            Case 22
                Khoảng_tim = 16
            Case 23
                Khoảng_tim = 17
            Case 24
                Khoảng_tim = 18
            Case 25
                Khoảng_tim = 19

            Case 31
                Khoảng_tim = 20
            Case 32
                Khoảng_tim = 21
            Case 33
                Khoảng_tim = 22
            Case 34
                Khoảng_tim = 23
            Case 35
                Khoảng_tim = 24

            Case 41
                Khoảng_tim = 25
            Case 42
                Khoảng_tim = 26
            Case 43
                Khoảng_tim = 27
            Case 44
                Khoảng_tim = 28
            Case 45
                Khoảng_tim = 29

            Case 51
                Khoảng_tim = 30
            Case 52
                Khoảng_tim = 31
            Case 53
                Khoảng_tim = 32
            Case 54
                Khoảng_tim = 33
            Case 55
                Khoảng_tim = 34

            Case 61
                Khoảng_tim = 35
            Case 62
                Khoảng_tim = 36
            Case 63
                Khoảng_tim = 37
            Case 64
                Khoảng_tim = 38
            Case 65
                Khoảng_tim = 39

            Case 71
                Khoảng_tim = 5
            Case 72
                Khoảng_tim = 6
            Case 73
                Khoảng_tim = 7
            Case 74
                Khoảng_tim = 8
            Case 75
                Khoảng_tim = 9
        End Select

        Return Khoảng_tim
    End Function


    ''' <summary>
    ''' Sizes come in millimetres and are divided by 1000. Formwork counts two faces. Steel is fixed
    ''' at Phi 18, spacing 0.2 and 2 layers, with SoTang used as the member count. For example, 3000
    ''' × 3000 gives 383.52 per storey.
    ''' </summary>
    Sub Tinh_VK_THEP_BT_Ham(SoTang As Decimal, dai As Decimal, rong As Decimal, cao As Decimal, ByRef _KL_van_khuon As Decimal, ByRef _KL_thep As Decimal, ByRef _KL_betong As Decimal)

        'Tính Khối Lượng (KL):
        _KL_van_khuon = SoTang * 2 * (dai / 1000) * (cao / 1000)
        _KL_betong = SoTang * (rong / 1000) * (dai / 1000) * (cao / 1000)
        _KL_thep = TrongLuong_ThepSan(SoTang, dai / 1000, cao / 1000, 18, 18, 0.2, 0.2, 2)

    End Sub

    ''' <summary>
    ''' Returns 0 when any of the three lists is empty, has only one item, or LoaiBien is outside 1
    ''' to 10. Column 2 of each item is the running coordinate and column 0 is the item label.
    ''' </summary>
    Function Tinh_lv(ByVal LoaiBien As Integer, ByVal Liv_X As ListView, ByVal Liv_Y As ListView, ByVal Liv_H As ListView) As Decimal
        ' Kiểm tra nếu ListView rỗng thì thoát hàm
        If Liv_X.Items.Count = 0 Then

        ElseIf Liv_Y.Items.Count = 0 Then

        ElseIf Liv_H.Items.Count = 0 Then

        Else
            ' Double.Parse follows the current culture, so coordinates stored as text must use
            ' that culture's decimal separator.
            Dim Max_X As Decimal = Double.Parse(Liv_X.Items(Liv_X.Items.Count - 1).SubItems(2).Text.ToString())
            Dim Max_Y As Decimal = Double.Parse(Liv_Y.Items(Liv_Y.Items.Count - 1).SubItems(2).Text.ToString())
            Dim Max_H As Decimal = Double.Parse(Liv_H.Items(Liv_H.Items.Count - 1).SubItems(2).Text.ToString())

            Dim Min_X As Decimal = Double.Parse(Liv_X.Items(0).SubItems(2).Text.ToString())
            Dim Min_Y As Decimal = Double.Parse(Liv_Y.Items(0).SubItems(2).Text.ToString())
            Dim Min_H As Decimal = Double.Parse(Liv_H.Items(0).SubItems(2).Text.ToString())

            Dim KL_A As Decimal

            For Lv_x As Integer = 0 To Liv_X.Items.Count - 1
                For Lv_y As Integer = 0 To Liv_Y.Items.Count - 1
                    For Lv_h As Integer = 0 To Liv_H.Items.Count - 1

                        'A-2
                        If Lv_x < Liv_X.Items.Count - 1 Then
                            If Lv_y < Liv_Y.Items.Count - 1 Then
                                If Lv_h < Liv_H.Items.Count - 1 Then

                                    Dim Max_XL As Decimal = Double.Parse(Liv_X.Items(Liv_X.Items.Count - 1).SubItems(0).Text.ToString())
                                    Dim Max_YL As Decimal = Double.Parse(Liv_Y.Items(Liv_Y.Items.Count - 1).SubItems(0).Text.ToString())
                                    Dim Max_HL As Decimal = Double.Parse(Liv_H.Items(Liv_H.Items.Count - 1).SubItems(0).Text.ToString())

                                    ' Item Lv_y + 1 must have at least five columns. Lists built
                                    ' by THEM_TRUC_X_Y or Add_text_liv_y have them from the second
                                    ' item on.
                                    Dim dansaux As Decimal = Liv_Y.Items(Lv_y + 1).SubItems(4).Text 'Khoảng cách đến Trục Y sau
                                    Dim dansaut As Decimal = Liv_Y.Items(Lv_y + 1).SubItems(3).Text

                                    Dim danxphaux As Decimal = Liv_X.Items(Lv_x + 1).SubItems(4).Text 'Khoảng cách đến Trục X trước
                                    Dim danxphaut As Decimal = Liv_X.Items(Lv_x + 1).SubItems(3).Text

                                    Dim danxsaut As Decimal = Liv_Y.Items(Lv_y + 1).SubItems(3).Text

                                    ' Each LoaiBien code selects one quantity formula. Codes 5, 7,
                                    ' 8 and 9 divide by 1000, converting millimetre coordinates to
                                    ' metres.
                                    If LoaiBien = 1 Then
                                        KL_A = (Max_YL * Max_X) + (Max_XL * Max_Y)
                                    ElseIf LoaiBien = 2 Then
                                        KL_A = (Max_YL - 0) * (Max_XL - 0)
                                    ElseIf LoaiBien = 3 Then
                                        KL_A = (Max_YL * Max_X) + (Max_XL * Max_Y)
                                    ElseIf LoaiBien = 4 Then
                                        KL_A = Double.Parse(Liv_H.Items(Liv_H.Items.Count - 1).SubItems(2).Text.ToString()) - ((Max_HL - 1) * dansaux)
                                    ElseIf LoaiBien = 5 Then
                                        KL_A = (((Max_X + danxsaut) / 1000) * (Max_Y + danxphaut)) / 1000
                                    ElseIf LoaiBien = 6 Then
                                        KL_A = Max_HL
                                    ElseIf LoaiBien = 7 Then
                                        KL_A = 2 * ((Max_X + danxsaut) / 1000 + (Max_Y + danxphaut) / 1000)
                                    ElseIf LoaiBien = 8 Then
                                        KL_A = ((Max_X + danxsaut) / 1000 / 0.8 * (Max_Y + danxphaut)) / 1000
                                    ElseIf LoaiBien = 9 Then
                                        KL_A = ((Max_X + danxsaut) / 1000 / 4 * (Max_Y + danxphaut)) / 1000
                                    ElseIf LoaiBien = 10 Then
                                        KL_A = Max_HL
                                    End If
                                    Return KL_A

                                End If
                            End If
                        End If

                    Next

                Next

            Next


        End If

    End Function

    ''' <summary>
    ''' A running Excel instance is reused when there is one. Otherwise a new one is created.
    ''' </summary>
    Sub xuat_excel_est(ByVal Data123 As DataGridView)

        If Data123.Rows.Count = 0 Then Return

        Dim Xl As Microsoft.Office.Interop.Excel.Application = Nothing
        Try

            ' 1) Mở tạm thời ứng dụng Excel
            ' Gán biến bằng ứng dụng Excel đang mở
            Xl = Runtime.InteropServices.Marshal.GetActiveObject(_xlClassId)
        Catch
            ' Tạo mới nếu Excel chưa mở
            Xl = CreateObject(_xlClassId)
        End Try


        If Xl Is Nothing Then
            MessageBox.Show("Excel is not properly installed!!")
            Return
        End If

        Xl.ScreenUpdating = False
        Xl.DisplayAlerts = False

        ' 2) Bắt đầu ghi dữ liệu vào Sheet('Sheet1')1!R1C1
        Dim missingValue As Object = Reflection.Missing.Value
        '1. Thêm một workbook để nhập dữ liệu bảng tiên lượng
        Dim Wb As Microsoft.Office.Interop.Excel.Workbook = Xl.Workbooks.Add(missingValue)
        Dim Ws As Microsoft.Office.Interop.Excel.Worksheet = CType(Wb.Worksheets(1), Microsoft.Office.Interop.Excel.Worksheet)
        Dim Rs1 As Integer = 1
        ' Rows include the grid's new-row placeholder, which is written as empty cells. Each cell
        ' is a separate COM call.
        For Each Col As DataGridViewRow In Data123.Rows
            'ghi dữ liệu
            Dim k As Integer = 1
            For Each row As DataGridViewCell In Col.Cells
                Ws.Cells(Rs1, k).Value2 = If(row.Value, "")
                k += 1
            Next
            Rs1 += 1
        Next

        ' Định dạng số, font
        Dim Wr As Microsoft.Office.Interop.Excel.Range = Ws.Range(Ws.Cells(1, 1), Ws.Cells(Data123.Rows.Count, 6))

        Draws1.BorderAll(Wr)

        ' 2. Tự động điều chỉnh kích thước cột và hàng
        Wr.Columns(1).ColumnWidth = 10
        Wr.Columns(1).Cells.HorizontalAlignment = Microsoft.Office.Interop.Excel.XlHAlign.xlHAlignCenter
        Wr.Columns(1).Cells.VerticalAlignment = Microsoft.Office.Interop.Excel.XlVAlign.xlVAlignCenter

        Wr.Columns(2).AutoFit()
        Wr.Columns(2).ColumnWidth = Math.Min(100, Wr.Columns(2).ColumnWidth + 5)
        Wr.Columns(2).Cells.WrapText = True

        Wr.Columns(3).ColumnWidth = 15
        Wr.Columns(3).Cells.HorizontalAlignment = Microsoft.Office.Interop.Excel.XlHAlign.xlHAlignCenter
        Wr.Columns(3).Cells.VerticalAlignment = Microsoft.Office.Interop.Excel.XlVAlign.xlVAlignCenter

        Wr.Columns(4).ColumnWidth = 15
        Wr.Columns(5).ColumnWidth = 15
        Wr.Columns(6).ColumnWidth = 20

        Wr.Rows.AutoFit()


        ' 3. Tùy chỉnh định dạng cells
        Wr = Ws.Range(Ws.Cells(1, 1), Ws.Cells(1, 6))

        Wr.Cells.Font.Bold = True
        Wr.Cells.HorizontalAlignment = Microsoft.Office.Interop.Excel.XlHAlign.xlHAlignCenter
        Wr.Cells.VerticalAlignment = Microsoft.Office.Interop.Excel.XlVAlign.xlVAlignCenter


        ' 4. Hiển thị ứng dụng Excel cho người dùng thao tác
        Xl.ScreenUpdating = True
        Xl.DisplayAlerts = True

        Xl.Visible = True
    End Sub

    ''' <summary>
    ''' The grid is written at column cot and row dong of sheet sheetID of SampleFile.xlsx, and a
    ''' copy is saved under a new name.
    ''' </summary>
    Public Sub xuat_excel_mau(ByVal Data123 As DataGridView, ByVal sheetID As Integer, ByVal cot As Integer, ByVal dong As Integer)

        If Data123.Rows.Count = 0 Then
            ' Hiển thị thông báo xác nhận với [Yes] và [No]
            Dim result As DialogResult = MessageBox.Show("Chưa tính toán khối lượng, chọn 'Yes' tính toán khối lượng sau đó mới xuất Excel.", "Xác nhận!", MessageBoxButtons.YesNo)

            ' Yes runs Estimate_Main.chi_tiet_khoi_luong but still returns without exporting, so
            ' the export has to be started again.
            If result = DialogResult.Yes Then
                ' Gọi hàm TinhKhoiLuong nếu người dùng nhấn Yes
                Estimate_Main.chi_tiet_khoi_luong()
            ElseIf result = DialogResult.No Then
                ' Thoát nếu người dùng nhấn No
                Return
            End If

            Return
        End If

        ' Open dialog to let user select file path
        Dim oPathExcel As String = GetSavePath("SavePath", "LastXLSX", "", "", "Excel file (*.xlsx)|*.xlsx")

        ' Loop until user either selects a valid file path or cancels
        While File.Exists(oPathExcel) AndAlso oPathExcel <> ""
            ' If user selects a file that already exists, show a message and prompt again
            MessageBox.Show("Tệp tin đã tồn tại, vui lòng chọn đường dẫn khác!" & vbCrLf & oPathExcel)
            oPathExcel = GetSavePath("SavePath", "LastXLSX", "", "", "Excel file (*.xlsx)|*.xlsx")
        End While

        ' Nếu người dùng nhấn cancel
        If oPathExcel = "" Then Exit Sub

        ' Đường dẫn tệp mẫu
        Dim samplePath As String = Return_App_Path() & "SampleFile.xlsx"

        ' Dim mẫu và mở Excel
        Dim xlApp As Microsoft.Office.Interop.Excel.Application = Nothing
        Dim xlWorkbook As Microsoft.Office.Interop.Excel.Workbook = Nothing
        Dim xlSheet As Microsoft.Office.Interop.Excel.Worksheet = Nothing

        Try
            ' Mở Excel
            xlApp = CreateObject(_xlClassId)

            ' Mở workbook
            xlWorkbook = xlApp.Workbooks.Open(samplePath)
            xlSheet = xlWorkbook.Sheets(sheetID)

            Dim rowIndex As Integer = dong
            Dim last_Row As Integer = 200

            ' Rows dong to 200 are blanked in the columns the grid is written to, from cot on.
            For i As Integer = rowIndex To last_Row
                ' Xóa từng ô trong hàng
                For j As Integer = cot To cot + Data123.Columns.Count - 1
                    xlSheet.Cells(i, j).Value = "" ' Xóa dữ liệu
                Next j
            Next

            ' Ghi dữ liệu từ DataGridView xuống file mẫu
            rowIndex = dong

            For Each Col As DataGridViewRow In Data123.Rows
                'ghi dữ liệu
                Dim k As Integer = cot
                For Each row As DataGridViewCell In Col.Cells
                    xlSheet.Cells(rowIndex, k) = If(row.Value, "")
                    k += 1
                Next
                rowIndex += 1
            Next

            ' Lưu workbook ra file đã chọn
            xlWorkbook.SaveAs(oPathExcel)

        Catch ex As Exception
            MessageBox.Show("Đã xảy ra lỗi khi ghi dữ liệu vào Excel: " & ex.Message)
        Finally
            ' Đảm bảo ứng dụng Excel vẫn mở cho người dùng thao tác thủ công
            If xlApp IsNot Nothing Then
                ' Set Excel to be visible
                xlApp.Visible = True
                If xlWorkbook IsNot Nothing Then xlWorkbook.Sheets(sheetID).Activate()
                ' Only release if workbook is open and closed
                If xlWorkbook IsNot Nothing Then
                    ReleaseComObject(xlSheet)
                    ReleaseComObject(xlWorkbook)
                End If
                xlApp.UserControl = True

                xlSheet = Nothing
                xlWorkbook = Nothing
                xlApp = Nothing
            End If

        End Try

    End Sub

    Public Sub xuat_excel_mau_chen(ByVal Data123 As DataGridView, ByVal sheetID As Integer, ByVal cot As Integer, ByVal dong As Integer)

        If Data123.Rows.Count = 0 Then
            ' Hiển thị thông báo xác nhận với [Yes] và [No]
            Dim result As DialogResult = MessageBox.Show("Chưa tính toán khối lượng, chọn 'Yes' tính toán khối lượng sau đó mới xuất Excel.", "Xác nhận!", MessageBoxButtons.YesNo)

            If result = DialogResult.Yes Then
                ' Gọi hàm TinhKhoiLuong nếu người dùng nhấn Yes
                Estimate_Main.chi_tiet_khoi_luong()
            ElseIf result = DialogResult.No Then
                ' Thoát nếu người dùng nhấn No
                Return
            End If
            Return
        End If

        ' Open dialog to let user select file path
        Dim oPathExcel As String = GetSavePath("SavePath", "LastXLSX", "", "", "Excel file (*.xlsx)|*.xlsx")

        ' Loop until user either selects a valid file path or cancels
        While File.Exists(oPathExcel) AndAlso oPathExcel <> ""
            ' If user selects a file that already exists, show a message and prompt again
            MessageBox.Show("Tệp tin đã tồn tại, vui lòng chọn đường dẫn khác!" & vbCrLf & oPathExcel)
            oPathExcel = GetSavePath("SavePath", "LastXLSX", "", "", "Excel file (*.xlsx)|*.xlsx")
        End While

        ' Nếu người dùng nhấn cancel
        If oPathExcel = "" Then Exit Sub

        ' Đường dẫn tệp mẫu
        Dim samplePath As String = Return_App_Path() & "SampleFile.xlsx"

        ' Dim mẫu và mở Excel
        Dim xlApp As Microsoft.Office.Interop.Excel.Application = Nothing
        Dim xlWorkbook As Microsoft.Office.Interop.Excel.Workbook = Nothing
        Dim xlSheet As Microsoft.Office.Interop.Excel.Worksheet = Nothing

        Try
            ' Mở Excel
            xlApp = CreateObject(_xlClassId)

            ' Mở workbook
            xlWorkbook = xlApp.Workbooks.Open(samplePath)
            xlSheet = xlWorkbook.Sheets(sheetID)

            ' One sheet row is inserted per grid row, starting at row dong + 2, so the template
            ' content below moves down. For example, dong 5 with 10 rows inserts rows 7 to 16.
            Dim rowIndex As Integer = Data123.Rows.Count

            If rowIndex > 0 Then
                Dim last_Col As Microsoft.Office.Interop.Excel.Range = xlSheet.Rows(dong + 2).Resize(rowIndex)
                last_Col.Insert(Shift:=Microsoft.Office.Interop.Excel.XlInsertShiftDirection.xlShiftDown)
            End If

            ' Ghi dữ liệu từ DataGridView xuống file mẫu
            rowIndex = dong

            For Each Col As DataGridViewRow In Data123.Rows
                'ghi dữ liệu
                Dim k As Integer = cot
                For Each row As DataGridViewCell In Col.Cells
                    xlSheet.Cells(rowIndex, k) = If(row.Value, "")
                    k += 1
                Next
                rowIndex += 1
            Next

            ' Lưu workbook ra file đã chọn
            xlWorkbook.SaveAs(oPathExcel)

        Catch ex As Exception
            MessageBox.Show("Đã xảy ra lỗi khi ghi dữ liệu vào Excel: " & ex.Message)
        Finally
            ' Đảm bảo ứng dụng Excel vẫn mở cho người dùng thao tác thủ công
            If xlApp IsNot Nothing Then
                ' Set Excel to be visible
                xlApp.Visible = True
                If xlWorkbook IsNot Nothing Then xlWorkbook.Sheets(sheetID).Activate()
                ' Only release if workbook is open and closed
                If xlWorkbook IsNot Nothing Then
                    ReleaseComObject(xlSheet)
                    ReleaseComObject(xlWorkbook)
                End If
                xlApp.UserControl = True

                xlSheet = Nothing
                xlWorkbook = Nothing
                xlApp = Nothing
            End If

        End Try

    End Sub

    ''' <summary>
    ''' Unlike xuat_excel_mau, no template rows are cleared first, so template rows past the
    ''' written data keep their old content.
    ''' </summary>
    Public Sub xuat_excel_mau_ghi_de(ByVal Data123 As DataGridView, ByVal sheetID As Integer, ByVal cot As Integer, ByVal dong As Integer)

        If Data123.Rows.Count = 0 Then
            ' Hiển thị thông báo xác nhận với [Yes] và [No]
            Dim result As DialogResult = MessageBox.Show("Chưa tính toán khối lượng, chọn 'Yes' tính toán khối lượng sau đó mới xuất Excel.", "Xác nhận!", MessageBoxButtons.YesNo)

            If result = DialogResult.Yes Then
                ' Gọi hàm TinhKhoiLuong nếu người dùng nhấn Yes
                Estimate_Main.chi_tiet_khoi_luong()
            ElseIf result = DialogResult.No Then
                ' Thoát nếu người dùng nhấn No
                Return
            End If
            Return
        End If

        ' Open dialog to let user select file path
        Dim oPathExcel As String = GetSavePath("SavePath", "LastXLSX", "", "", "Excel file (*.xlsx)|*.xlsx")

        ' Loop until user either selects a valid file path or cancels
        While File.Exists(oPathExcel) AndAlso oPathExcel <> ""
            ' If user selects a file that already exists, show a message and prompt again
            MessageBox.Show("Tệp tin đã tồn tại, vui lòng chọn đường dẫn khác!" & vbCrLf & oPathExcel)
            oPathExcel = GetSavePath("SavePath", "LastXLSX", "", "", "Excel file (*.xlsx)|*.xlsx")
        End While

        ' Nếu người dùng nhấn cancel
        If oPathExcel = "" Then Exit Sub

        ' Đường dẫn tệp mẫu
        Dim samplePath As String = Return_App_Path() & "SampleFile.xlsx"

        ' Dim mẫu và mở Excel
        Dim xlApp As Microsoft.Office.Interop.Excel.Application = Nothing
        Dim xlWorkbook As Microsoft.Office.Interop.Excel.Workbook = Nothing
        Dim xlSheet As Microsoft.Office.Interop.Excel.Worksheet = Nothing

        Try
            ' Mở Excel
            xlApp = CreateObject(_xlClassId)

            ' Mở workbook
            xlWorkbook = xlApp.Workbooks.Open(samplePath)
            xlSheet = xlWorkbook.Sheets(sheetID)

            ' Ghi dữ liệu từ DataGridView xuống file mẫu
            Dim rowIndex As Integer = dong

            For Each Col As DataGridViewRow In Data123.Rows
                'ghi dữ liệu
                Dim k As Integer = cot
                For Each row As DataGridViewCell In Col.Cells
                    xlSheet.Cells(rowIndex, k) = If(row.Value, "")
                    k += 1
                Next
                rowIndex += 1
            Next

            ' Lưu workbook ra file đã chọn
            xlWorkbook.SaveAs(oPathExcel)

        Catch ex As Exception
            MessageBox.Show("Đã xảy ra lỗi khi ghi dữ liệu vào Excel: " & ex.Message)
        Finally
            ' Đảm bảo ứng dụng Excel vẫn mở cho người dùng thao tác thủ công
            If xlApp IsNot Nothing Then
                ' Set Excel to be visible
                xlApp.Visible = True
                If xlWorkbook IsNot Nothing Then xlWorkbook.Sheets(sheetID).Activate()
                ' Only release if workbook is open and closed
                If xlWorkbook IsNot Nothing Then
                    ReleaseComObject(xlSheet)
                    ReleaseComObject(xlWorkbook)
                End If
                xlApp.UserControl = True

                xlSheet = Nothing
                xlWorkbook = Nothing
                xlApp = Nothing
            End If

        End Try

    End Sub

    ''' <summary>
    ''' There is no save dialog. The data is saved into SampleFile.xlsx itself, Excel is quit, and
    ''' the template is then opened.
    ''' </summary>
    Public Sub luu_vao_mau(ByVal Data123 As DataGridView, ByVal sheetID As Integer, ByVal cot As Integer, ByVal dong As Integer)

        If Data123.Rows.Count = 0 Then
            ' Hiển thị thông báo xác nhận với [Yes] và [No]
            Dim result As DialogResult = MessageBox.Show("Chưa tính toán khối lượng, chọn 'Yes' tính toán khối lượng sau đó mới xuất Excel.", "Xác nhận!", MessageBoxButtons.YesNo)

            If result = DialogResult.Yes Then
                ' Gọi hàm TinhKhoiLuong nếu người dùng nhấn Yes
                Estimate_Main.chi_tiet_khoi_luong()
            ElseIf result = DialogResult.No Then
                ' Thoát nếu người dùng nhấn No
                Return
            End If
            Return
        End If

        ' Đường dẫn tệp mẫu
        Dim samplePath As String = Return_App_Path() & "SampleFile.xlsx"

        ' Dim mẫu và mở Excel
        Dim xlApp As Microsoft.Office.Interop.Excel.Application = Nothing
        Dim xlWorkbook As Microsoft.Office.Interop.Excel.Workbook = Nothing
        Dim xlSheet As Microsoft.Office.Interop.Excel.Worksheet = Nothing

        Try
            ' Mở Excel
            xlApp = CreateObject(_xlClassId)

            ' Mở workbook
            xlWorkbook = xlApp.Workbooks.Open(samplePath)
            xlSheet = xlWorkbook.Sheets(sheetID)

            ' Ghi dữ liệu từ DataGridView xuống file mẫu
            Dim rowIndex As Integer = dong

            For Each Col As DataGridViewRow In Data123.Rows
                'ghi dữ liệu
                Dim k As Integer = cot
                For Each row As DataGridViewCell In Col.Cells
                    xlSheet.Cells(rowIndex, k) = If(row.Value, "")
                    k += 1
                Next
                rowIndex += 1
            Next

            ' Lưu workbook vào file mẫu
            xlWorkbook.Save()

        Catch ex As Exception
            MessageBox.Show("Đã xảy ra lỗi khi ghi dữ liệu vào Excel: " & ex.Message)
        Finally
            ' Only release if workbook is open and closed
            If xlWorkbook IsNot Nothing Then
                xlWorkbook.Close()
                ReleaseComObject(xlSheet)
                ReleaseComObject(xlWorkbook)
            End If


            If xlApp IsNot Nothing Then
                xlApp.Quit()
                xlApp.UserControl = True

                xlSheet = Nothing
                xlWorkbook = Nothing
                xlApp = Nothing

            End If

            ' This runs in Finally, so the template opens even after a write error.
            OpenWithDefaultApp(samplePath) ' opens file.xlsx in default excel application

        End Try

    End Sub

    ' Open with default application
    Public Sub OpenWithDefaultApp(ByVal path As String)
        ' The path is quoted so folders with spaces reach explorer as one argument. Nothing
        ' happens if the file does not exist.
        If IO.File.Exists(path) Then
            Dim p As New Process
            p.StartInfo.FileName = "explorer"
            p.StartInfo.Arguments = """" & path & """"
            p.Start()
        End If
    End Sub


    ''' <summary>
    ''' The last chosen path is stored with GetSetting and SaveSetting under "Export_ESPro", and
    ''' only when the user clicks OK. Cancel returns "".
    ''' </summary>
    Function GetSavePath(kpath As String, kname As String, Optional prompt As String = "", Optional value As String = "", Optional filter As String = "Drawing (*.dwg)|*.dwg|All files (*.*)|*.*") As String
        Dim oPath As String = ""

        ' Retrieve saved value or set default
        value = GetSetting("Export_ESPro", kpath, kname, value)

        ' Configure SaveFileDialog
        Dim oSaveFileDlg As New SaveFileDialog()
        oSaveFileDlg.Title = If(prompt <> "", prompt, vbLf & "Select file")
        oSaveFileDlg.Filter = filter

        ' Set initial directory and file name if value exists
        If value <> "" Then
            oSaveFileDlg.InitialDirectory = Path.GetDirectoryName(value)
            oSaveFileDlg.FileName = Path.GetFileName(value)
        End If

        ' Show dialog and handle result
        Dim oDialogResult As DialogResult = oSaveFileDlg.ShowDialog()
        If oDialogResult = DialogResult.OK Then
            oPath = oSaveFileDlg.FileName
            SaveSetting("Export_ESPro", kpath, kname, oSaveFileDlg.FileName)
        End If

        Return oPath
    End Function

    ''' <summary>
    ''' Rows are joined with vbLf, and the new-row placeholder adds a trailing line of tabs.
    ''' Clipboard access needs an STA thread.
    ''' </summary>
    Sub copy_excel_est(ByVal Data123 As DataGridView)
        If Data123.Rows.Count = 0 Then Exit Sub

        Dim clipboardText As New List(Of String)

        ' Duyệt qua từng dòng trong DataGridView
        For Each row As DataGridViewRow In Data123.Rows
            Dim rowData As New List(Of String)

            ' Duyệt qua từng ô trong dòng đó
            For Each cell As DataGridViewCell In row.Cells
                rowData.Add(If(cell.Value, "").ToString())
            Next

            clipboardText.Add(String.Join(vbTab, rowData)) ' Dùng TAB để tách cột
        Next

        ' Copy dữ liệu vào Clipboard
        Clipboard.SetText(String.Join(vbLf, clipboardText))

        MessageBox.Show("Bảng tiên lượng đã được Copy vào Clipboard. Mở Excel dùng Ctrl+V để Paste dữ liệu!", "Thông báo!")
    End Sub

    Public Sub xuat_excel_file(ByVal Data123 As DataGridView)

        ' Tạo một Application Excel
        Dim xlApp As Microsoft.Office.Interop.Excel.Application = New Microsoft.Office.Interop.Excel.Application()

        ' Tạo một Workbook mới
        Dim xlWorkbook As Microsoft.Office.Interop.Excel.Workbook = xlApp.Workbooks.Add()

        ' Lấy Worksheet đầu tiên trong Workbook
        Dim xlWorksheet As Microsoft.Office.Interop.Excel.Worksheet = CType(xlWorkbook.Sheets(1), Microsoft.Office.Interop.Excel.Worksheet)

        Try
            ' Đổ dữ liệu từ DataGridView sang Worksheet
            For i As Integer = 0 To Data123.Rows.Count - 1
                For j As Integer = 0 To Data123.Columns.Count - 1
                    ' The DataGridView indexer takes the column first, then the row.
                    xlWorksheet.Cells(i + 1, j + 1) = Data123(j, i).Value
                Next
            Next

            ' Lưu Workbook vào file Excel
            Dim saveFileDialog1 As New SaveFileDialog()
            saveFileDialog1.Filter = "Excel Files|*.xlsx"
            If saveFileDialog1.ShowDialog() = DialogResult.OK Then
                xlWorkbook.SaveAs(saveFileDialog1.FileName)
            End If

        Finally
            ' Thoát ứng dụng Excel
            xlApp.Quit()
            ReleaseComObject(xlWorksheet)
            ReleaseComObject(xlWorkbook)
            ReleaseComObject(xlApp)
        End Try

    End Sub

    ''' <summary>
    ''' The sheet's data is assumed to start at A1. The used range must not have more columns than
    ''' the grid, or indexing the grid throws.
    ''' </summary>
    Public Sub nhap_excel_file(ByVal Data123 As DataGridView)

        ' Hiển thị hộp thoại chọn file Excel
        Dim openFileDialog1 As New OpenFileDialog()
        openFileDialog1.Filter = "Excel Files|*.xlsx"

        If openFileDialog1.ShowDialog() = DialogResult.OK Then
            ' Tạo một Application Excel
            Dim xlApp As Microsoft.Office.Interop.Excel.Application = New Microsoft.Office.Interop.Excel.Application()

            ' Mở Workbook từ file đã chọn
            Dim xlWorkbook As Microsoft.Office.Interop.Excel.Workbook = xlApp.Workbooks.Open(openFileDialog1.FileName)

            ' Lấy Worksheet đầu tiên trong Workbook
            Dim xlWorksheet As Microsoft.Office.Interop.Excel.Worksheet = CType(xlWorkbook.Sheets(1), Microsoft.Office.Interop.Excel.Worksheet)

            Try
                ' Xóa dữ liệu cũ trong DataGridView
                Data123.Rows.Clear()

                ' Đổ dữ liệu từ Excel sang DataGridView
                For i As Integer = 1 To xlWorksheet.UsedRange.Rows.Count
                    Dim newRow As New DataGridViewRow()
                    Data123.Rows.Add(newRow)
                    For j As Integer = 1 To xlWorksheet.UsedRange.Columns.Count
                        Data123(j - 1, i - 1).Value = xlWorksheet.Cells(i, j).Value
                    Next
                Next

            Finally
                ' Đóng Workbook và thoát ứng dụng Excel
                xlWorkbook.Close(False)
                xlApp.Quit()
                ReleaseComObject(xlApp)
            End Try

        End If
    End Sub

    ''' <summary>
    ''' Clearing obj only affects this ByVal parameter, so the caller's variable still points at the
    ''' released object.
    ''' </summary>
    Private Sub ReleaseComObject(obj As Object)
        Try
            Runtime.InteropServices.Marshal.ReleaseComObject(obj)
            obj = Nothing
        Catch ex As Exception
            obj = Nothing
        Finally
            GC.Collect()
        End Try
    End Sub


    ''' <summary>
    ''' Column 1 holds the spacing to the previous axis and column 2 the running total. For example,
    ''' with spacings 0, 3900 and 3900, adding 4200 stores 12000. Tinh_lv reads column 2 as the
    ''' coordinate.
    ''' </summary>
    Public Sub THEM_TRUC_X_Y(ByVal Liv_X As ListView, ByVal txt_kcX As Integer, ByVal txt_BX As Integer, ByVal txt_HX As Integer)

        If Liv_X.Items.Count = 0 Then

            ' Thêm tên vào ListView
            Dim item As New ListViewItem((Liv_X.Items.Count + 1).ToString())
            ' The first item gets only two values after its label. Columns 3 and 4, which Tinh_lv
            ' reads, exist only on items added after it.
            item.SubItems.Add(0)
            item.SubItems.Add(0)

            ' Thêm item vào ListView
            Liv_X.Items.Add(item)

        Else

            If IsNumeric(txt_kcX) Then

                ' Thêm tên vào ListView
                Dim item As New ListViewItem((Liv_X.Items.Count + 1).ToString())
                'DanX Đến trục
                item.SubItems.Add(txt_kcX.ToString())

                'Danh cộng
                Dim Danh_cong As Integer
                Danh_cong = 0

                For i As Integer = 0 To Liv_X.Items.Count - 1
                    ' Text is converted to a number implicitly, so a non-numeric spacing in any
                    ' earlier item throws here.
                    Danh_cong += Liv_X.Items(i).SubItems(1).Text
                Next
                Danh_cong = Danh_cong + txt_kcX

                item.SubItems.Add(Danh_cong.ToString())
                item.SubItems.Add(txt_BX.ToString())
                item.SubItems.Add(txt_HX.ToString())

                ' Thêm item vào ListView
                Liv_X.Items.Add(item)

            End If

        End If

    End Sub

    Public Sub THEM_CAO_H(ByVal Liv_H As ListView, ByVal txt_Cao_Cot As Integer, ByVal txt_X_Cot As Integer, ByVal txt_Y_Cot As Integer)

        If Liv_H.Items.Count = 0 Then

            ' Thêm tên vào ListView
            Dim item As New ListViewItem((Liv_H.Items.Count + 1).ToString())
            item.SubItems.Add(0)
            item.SubItems.Add(0)

            ' Thêm item vào ListView
            Liv_H.Items.Add(item)

        Else

            If IsNumeric(txt_Cao_Cot) Then

                ' Thêm tên vào ListView
                Dim item As New ListViewItem(Liv_H.Items.Count.ToString())
                'DanX Đến trục
                item.SubItems.Add(txt_Cao_Cot.ToString())

                'Danh cộng
                Dim Danh_cong As Integer
                Danh_cong = 0

                For i As Integer = 0 To Liv_H.Items.Count - 1
                    Danh_cong += Liv_H.Items(i).SubItems(1).Text
                Next
                Danh_cong = Danh_cong + txt_Cao_Cot

                item.SubItems.Add(Danh_cong.ToString())
                item.SubItems.Add(txt_X_Cot.ToString())
                item.SubItems.Add(txt_Y_Cot.ToString())

                ' Thêm item vào ListView
                Liv_H.Items.Add(item)

            End If

        End If

    End Sub

    ''' <summary>
    ''' The axis is split into 3900 bays, and any remainder is added to the last one. Its running
    ''' total is capped at the length. For example, 10000 gives totals 0, 3900 and 10000, with a
    ''' last spacing of 6100.
    ''' </summary>
    Public Sub Add_text_liv_x(inputText As String, ByVal Liv_X As ListView)

        Dim length As Double
        If Double.TryParse(inputText, length) Then
            Liv_X.Items.Clear()
            ' Thêm dòng có cao độ 0
            Dim num As Integer = 1
            Dim currentDistance As Double = 0.0
            Dim dansaut As Double = 0.0

            ' Thêm dòng có cao độ 0
            Dim item As New ListViewItem(num.ToString())
            item.SubItems.Add("0")
            item.SubItems.Add("0")
            item.SubItems.Add("0")
            item.SubItems.Add("0")
            Liv_X.Items.Add(item)

            ' Thêm các dòng tiếp theo
            While currentDistance + 3900.0 <= length
                currentDistance += 3900.0
                num += 1
                dansaut += 3900.0
                item = New ListViewItem(num.ToString())
                item.SubItems.Add("3900")
                item.SubItems.Add(dansaut.ToString())
                Liv_X.Items.Add(item)
            End While

            ' Xử lý đoạn cao độ cuối cùng nếu có
            If currentDistance < length Then
                Dim remainingDistance As Double = length - currentDistance
                Dim newHeight As Double = 3900.0 + remainingDistance
                dansaut += newHeight
                If dansaut > length Then
                    dansaut = length
                End If
                Liv_X.Items(Liv_X.Items.Count - 1).SubItems(1).Text = newHeight.ToString()
                Liv_X.Items(Liv_X.Items.Count - 1).SubItems(2).Text = dansaut.ToString()
            End If
        Else
            MessageBox.Show("Dữ liệu không hợp lệ. Vui lòng nhập một số hợp lệ.")
        End If

        ' This runs even when parsing fails, appending two more columns to whatever items are
        ' already listed. It is also why the first item ends with seven columns and the others
        ' with five.
        For Each li As ListViewItem In Liv_X.Items
            li.SubItems.Add("220")
            li.SubItems.Add("350")
        Next

    End Sub

    ''' <summary>
    ''' This is the same layout as Add_text_liv_x with 5000 bays and column values 220 and 500.
    ''' </summary>
    Public Sub Add_text_liv_y(inputText As String, ByVal Liv_Y As ListView)

        Dim length As Double
        If Double.TryParse(inputText, length) Then
            Liv_Y.Items.Clear()
            ' Thêm dòng có cao độ 0
            Dim num As Integer = 1
            Dim currentDistance As Double = 0.0
            Dim dansaut As Double = 0.0

            ' Thêm dòng có cao độ 0
            Dim item As New ListViewItem(num.ToString())
            item.SubItems.Add("0")
            item.SubItems.Add("0")
            item.SubItems.Add("0")
            item.SubItems.Add("0")
            Liv_Y.Items.Add(item)

            ' Thêm các dòng tiếp theo
            While currentDistance + 5000.0 <= length
                currentDistance += 5000.0
                num += 1
                dansaut += 5000.0
                item = New ListViewItem(num.ToString())
                item.SubItems.Add("5000")
                item.SubItems.Add(dansaut.ToString())
                Liv_Y.Items.Add(item)
            End While

            ' Xử lý đoạn cao độ cuối cùng nếu có
            If currentDistance < length Then
                Dim remainingDistance As Double = length - currentDistance
                Dim newHeight As Double = 5000.0 + remainingDistance
                dansaut += newHeight
                If dansaut > length Then
                    dansaut = length
                End If
                Liv_Y.Items(Liv_Y.Items.Count - 1).SubItems(1).Text = newHeight.ToString()
                Liv_Y.Items(Liv_Y.Items.Count - 1).SubItems(2).Text = dansaut.ToString()
            End If
        Else
            MessageBox.Show("Dữ liệu không hợp lệ. Vui lòng nhập một số hợp lệ.")
        End If

        For Each li As ListViewItem In Liv_Y.Items
            li.SubItems.Add("220")
            li.SubItems.Add("500")
        Next

    End Sub

    ''' <summary>
    ''' The input is a storey count, with each storey 3900 high. For example, 3 gives 3900, 7800 and
    ''' 11700. A fractional count runs only whole storeys.
    ''' </summary>
    Public Sub Add_text_liv_H(inputText As String, ByVal Liv_H As ListView)

        Dim length As Double
        If Double.TryParse(inputText, length) AndAlso length > 0 Then
            ' Xóa các mục cũ trong ListView
            Liv_H.Items.Clear()

            ' Biến đếm để đánh số thứ tự và theo dõi cao độ hiện tại
            Dim num As Integer = 1
            Dim currentDistance As Double = 0.0

            ' Thêm dòng có cao độ 0
            Dim item As New ListViewItem("0")
            item.SubItems.Add("0")
            item.SubItems.Add("0")
            item.SubItems.Add("0")
            item.SubItems.Add("0")
            Liv_H.Items.Add(item)

            ' Thêm từng tầng cao 3900 vào ListView
            For i As Integer = 1 To length
                currentDistance += 3900.0
                item = New ListViewItem(num.ToString())
                item.SubItems.Add("3900")
                item.SubItems.Add(currentDistance.ToString())
                item.SubItems.Add("220")
                item.SubItems.Add("300")
                Liv_H.Items.Add(item)

                num += 1
            Next
        Else
            MessageBox.Show("Dữ liệu không hợp lệ. Vui lòng nhập một số hợp lệ lớn hơn 0.")
        End If

    End Sub

    ''' <summary>
    ''' The workbook at filePath is changed in place, one value per row from startRow in one column.
    ''' Errors are rethrown with the message wrapped.
    ''' </summary>
    Sub SaveListToExcelColumn(dataList As List(Of Decimal), filePath As String, sheetName As String, startColumnLetter As String, startRow As Integer)
        ' Tạo một đối tượng Excel Application
        Dim excelApp As New Microsoft.Office.Interop.Excel.Application

        Dim workbook As Microsoft.Office.Interop.Excel.Workbook = Nothing
        Dim sheet As Microsoft.Office.Interop.Excel.Worksheet = Nothing

        Try
            ' Mở workbook hiện có
            workbook = excelApp.Workbooks.Open(filePath)

            ' Mở worksheet mà bạn muốn lưu dữ liệu vào
            sheet = workbook.Sheets(sheetName)

            ' Lưu dữ liệu từ List(Of Decimal) vào cột cụ thể trong worksheet
            For i As Integer = 0 To dataList.Count - 1
                sheet.Range(startColumnLetter & (startRow + i)).Value = dataList(i)
            Next

            ' Lưu workbook
            workbook.Save()

        Catch ex As Exception
            Throw New Exception("Error opening or saving Excel file: " & ex.Message)
        Finally
            ' Giải phóng bộ nhớ
            If sheet IsNot Nothing Then ReleaseObject(sheet)
            If workbook IsNot Nothing Then
                workbook.Close(False)
                ReleaseObject(workbook)
            End If
            If excelApp IsNot Nothing Then
                excelApp.Quit()
                ReleaseObject(excelApp)
            End If
        End Try
    End Sub

    Public Sub ReleaseObject(ByVal obj As Object)
        Try
            If obj IsNot Nothing Then
                Runtime.InteropServices.Marshal.ReleaseComObject(obj)
                obj = Nothing
            End If
        Catch ex As Exception
        Finally
            GC.Collect()
            ' Collecting twice, with finalizers in between, lets runtime wrappers freed in the
            ' first pass release their COM references.
            GC.WaitForPendingFinalizers()
            GC.Collect()
            GC.WaitForPendingFinalizers()
        End Try
    End Sub

    Public Sub dong_excel(sheetName As String)
        Try
            ' This kills every Excel process without a main window title, including ones this
            ' program did not start.
            For Each proc As Process In Process.GetProcessesByName("EXCEL")
                If proc.MainWindowTitle = "" Then
                    proc.Kill()
                End If
            Next
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The methods that start Excel use locals named excelApp that shadow this
    ''' field, so they never set it.
    ''' </summary>
    Public Sub CloseExcelApp()
        If excelApp IsNot Nothing Then
            excelApp.Quit()
            ReleaseObject(excelApp) ' Giải phóng đối tượng Excel
            excelApp = Nothing
        End If
    End Sub

    Public Sub Open_EXCEL_to_pdf(filePath As String)

        ' Tạo đối tượng Excel
        Dim excelApp As Microsoft.Office.Interop.Excel.Application = Nothing
        Dim workbook As Microsoft.Office.Interop.Excel.Workbook = Nothing

        Try
            ' Khởi động ứng dụng Excel
            excelApp = CreateObject(_xlClassId)

            ' Tạo SaveFileDialog cơ bản
            Dim saveFileDialog1 As New SaveFileDialog()
            saveFileDialog1.Filter = "PDF Files (*.pdf)|*.pdf"
            saveFileDialog1.FileName = "Dự toán báo giá 5 phút.pdf"
            If saveFileDialog1.ShowDialog() = DialogResult.OK Then
                Dim outputFile As String = saveFileDialog1.FileName

                ' Mở bảng tính Excel
                workbook = excelApp.Workbooks.Open(filePath)

                ' Xuất ra file PDF
                workbook.ExportAsFixedFormat(Microsoft.Office.Interop.Excel.XlFixedFormatType.xlTypePDF, outputFile)

                Dim result = MessageBox.Show("Xuất file PDF thành công, bạn có muốn mở file PDF không ?", "Thông báo!", MessageBoxButtons.YesNo)
                If result = DialogResult.Yes Then
                    Process.Start(outputFile)
                End If
            End If

        Catch ex As Exception
            MessageBox.Show("Không thể xuất file pdf." & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If workbook IsNot Nothing Then
                ' The source workbook is closed without saving, so the PDF export leaves it
                ' unchanged.
                workbook.Close(SaveChanges:=False)
                ReleaseObject(workbook)
            End If
            If excelApp IsNot Nothing Then
                excelApp.Quit()
                ReleaseObject(excelApp)
            End If
        End Try
    End Sub

    Public Sub Xuat_EXCEL_to_pdf(filePath As String)

        Open_EXCEL_to_pdf(filePath)

    End Sub

End Module
