Imports Estimate.DuToan
Imports Excel = Microsoft.Office.Interop.Excel

''' <summary>
''' The program's main window: the building's inputs, the quantity take-off table (Data123) and a
''' menu that opens every other window.
''' </summary>
Public Class Estimate_Main

    ''' <summary>
    ''' The take-off by norm, in the shipped norms' order and length: each norm's KhoiLuong, HangMuc
    ''' and DienGiai. Nothing until chi_tiet_khoi_luong has run.
    ''' </summary>
    Public DKL As List(Of DinhMuc)
    ''' <summary>
    ''' Holds the one AI chat window, which mnuAI_Click creates on first use and creates again only
    ''' after it has been disposed, so repeated clicks bring back the same window and its contents
    ''' instead of opening a new one each time.
    ''' </summary>
    Private _aiChat As FrmAIChat

    ''' <summary>
    ''' Theme first, then empty component lists, then the saved window state. Any exception from
    ''' RestoreFormSetting is caught and written to the debug output with its message, so a bad
    ''' saved state never stops the main window from opening.
    ''' </summary>
    Private Sub Estimate_Main_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        DarkTheme.ApplyDarkTheme(Data123)
        DarkTheme.ApplyDarkTheme(tabInput)
        MoiDanhSachCauKien()
        Try
            RestoreFormSetting(Me)
        Catch ex As Exception
            Debug.WriteLine("Không khôi phục được trạng thái: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Pairs with RestoreFormSetting in Load: whatever is saved here is what the next start
    ''' restores.
    ''' </summary>
    Private Sub Estimate_Main_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        SaveFormSetting(Me)
    End Sub

    ''' <summary>Empty lists for every kind of component, so a new building starts with none.</summary>
    Private Sub MoiDanhSachCauKien()
        ' Each list is replaced by a new object rather than cleared, so any code still holding one
        ' of the old lists keeps its items while the globals start empty.
        SYS_LIST_MONG_DON = New List(Of Mong_Don)
        SYS_LIST_MONG_BANG = New List(Of Mong_Bang)
        SYS_LIST_MONG_COC = New List(Of Mong_Coc)
        SYS_LIST_GIANG_MONG = New List(Of Giang_mong)
        SYS_LIST_NUOC_TUHOAI_HAM = New List(Of Nuoc_Tuhoai_Ham)
        SYS_LIST_COT = New List(Of Cot)
        SYS_LIST_COTKCT = New List(Of CotKCT)
        SYS_LIST_DAM = New List(Of dam)
        SYS_LIST_DAMKCT = New List(Of damKCT)
        SYS_LIST_SAN = New List(Of san)
        SYS_LIST_THANGBO = New List(Of thangbo)
        SYS_LIST_THANGKCT = New List(Of ThangKCT)
        SYS_LIST_TUONG = New List(Of Tuong)
        SYS_LIST_OP_LAT = New List(Of op_lat)
        SYS_LIST_TRAN = New List(Of tran)
        SYS_LIST_TRAN1 = New List(Of tran1)
        SYS_LIST_MAI = New List(Of mai)
        SYS_LIST_NOITHAT = New List(Of noithat)
        SYS_LIST_CODIEN = New List(Of codien)
    End Sub

#Region "Khối lượng"
    ''' <summary>
    ''' Fills the X-axis, Y-axis and storey list views from their own text boxes; the three calls
    ''' are independent, and each touches only its own list view.
    ''' </summary>
    Private Sub btn_tao_truc_Click(sender As Object, e As EventArgs) Handles btn_tao_truc.Click
        Add_text_liv_x(txt_dai_X.Text, Liv_X)
        Add_text_liv_y(txt_dai_Y.Text, Liv_Y)
        Add_text_liv_H(txt_so_tang.Text, Liv_H)
    End Sub

    Private Sub btn_them_truc_X_Click(sender As Object, e As EventArgs) Handles btn_them_truc_X.Click
        ' The X, Y and storey add buttons share the spacing, B and H text boxes; only the target
        ' list, and for storeys the routine, differ.
        THEM_TRUC_X_Y(Liv_X, DocSo(txt_khoang_cach.Text), DocSo(txt_B.Text), DocSo(txt_H.Text))
    End Sub

    Private Sub btn_them_truc_Y_Click(sender As Object, e As EventArgs) Handles btn_them_truc_Y.Click
        THEM_TRUC_X_Y(Liv_Y, DocSo(txt_khoang_cach.Text), DocSo(txt_B.Text), DocSo(txt_H.Text))
    End Sub

    Private Sub btn_them_tang_Click(sender As Object, e As EventArgs) Handles btn_them_tang.Click
        THEM_CAO_H(Liv_H, DocSo(txt_khoang_cach.Text), DocSo(txt_B.Text), DocSo(txt_H.Text))
    End Sub

    Private Sub btn_tinh_Click(sender As Object, e As EventArgs) Handles btn_tinh.Click, mnuTinhKhoiLuong.Click
        ' hienThi keeps its default of True here, so both the button and the menu item refresh the
        ' table as well as DKL.
        chi_tiet_khoi_luong()
    End Sub

    ''' <summary>
    ''' The building's own components, worked out from its type, axes and storeys: columns, beams,
    ''' slabs, stairs, walls, tiling, ceilings, roof, fittings and services. Other kinds come from
    ''' the footings window and the project file.
    ''' </summary>
    Private Sub TaoCauKienCongTrinh()
        ' The building type drives the wall, tiling, stair and fittings helpers below; it is read
        ' once and passed to each.
        Dim loai As String = cbo_loai_cong_trinh.Text
        Dim soTang As Decimal = Tinh_lv(6, Liv_X, Liv_Y, Liv_H)
        ' With no storeys the method returns before touching any list, so columns, beams, slabs
        ' and the rest keep whatever they held before, which is the empty lists from
        ' MoiDanhSachCauKien or the previous run's components.
        If soTang <= 0 Then Return
        ' Axis and storey lists hold millimetres; column 2 is the running coordinate and columns 3
        ' and 4 the section of the beams along that axis (or of the columns for storeys).
        Dim mm = Function(lv As ListView, item As Integer, cot As Integer) CDec(lv.Items(item).SubItems(cot).Text) / 1000
        ' Every section is read from item 1 of its list, so each list needs at least two items or
        ' the lambda fails. Slab sizes add the other direction's beam width once: an X axis ending
        ' at 12000 mm and Y beams 220 mm wide give Lx_san = 12 + 0.22 = 12.22 m.
        Dim info As New info_KLMBKC With {
            .Count = soTang,
            .Soluong_san = soTang,
            .Lx_san = mm(Liv_X, Liv_X.Items.Count - 1, 2) + mm(Liv_Y, 1, 3),
            .Ly_san = mm(Liv_Y, Liv_Y.Items.Count - 1, 2) + mm(Liv_X, 1, 3),
            .H_san = DocSo(txt_day_san.Text, 100) / 1000,
            .sl_dam_x = Liv_Y.Items.Count, .L_dam_x = mm(Liv_X, Liv_X.Items.Count - 1, 2), .B_dam_x = mm(Liv_X, 1, 3), .H_dam_x = mm(Liv_X, 1, 4),
            .sl_dam_y = Liv_X.Items.Count, .L_dam_y = mm(Liv_Y, Liv_Y.Items.Count - 1, 2), .B_dam_y = mm(Liv_Y, 1, 3), .H_dam_y = mm(Liv_Y, 1, 4),
            .Soluong_cot = Tinh_lv(2, Liv_X, Liv_Y, Liv_H), .H_cot = Tinh_lv(4, Liv_X, Liv_Y, Liv_H) / 1000,
            .X_cot = mm(Liv_H, 1, 3), .Y_cot = mm(Liv_H, 1, 4)}
        ' S_san and chuVi feed the ceilings, tiling, doors, stairs, roof and services; none of
        ' them uses info.
        Dim S_san As Decimal = Tinh_lv(5, Liv_X, Liv_Y, Liv_H)
        Dim chuVi As Decimal = Tinh_lv(7, Liv_X, Liv_Y, Liv_H)
        ' Column 1 of the storey list's second item, in metres, is used as one storey's height for
        ' walls, stairs and services.
        Dim caoTang As Decimal = mm(Liv_H, 1, 1)
        ' The bar count and the two bar sizes are passed as typed; only the spacing aDai is
        ' divided by 1000 into metres, and the slab spacing aSan likewise on the next line.
        Dim soThanh = DocSo(txt_so_thanh.Text), phiChinh = DocSo(txt_phi_chinh.Text), phiDai = DocSo(txt_phi_dai.Text), aDai = DocSo(txt_a_dai.Text) / 1000
        Dim phiSan = DocSo(txt_phi_san.Text), aSan = DocSo(txt_a_san.Text) / 1000

        With info
            ' Each kind's list is rebuilt with a single component that stands for the whole
            ' building, replacing the previous list instead of adding to it.
            SYS_LIST_COT = New List(Of Cot) From {New Cot("Cột", .Soluong_cot, .H_cot, .X_cot, .Y_cot, soThanh, phiChinh, phiDai, aDai, .Soluong_san, .H_san)}
            ' Beam counts are multiplied by the storey count: 4 Y axes and 3 storeys give 12 beams
            ' along X. The column count is multiplied the same way before being passed to the
            ' beams.
            SYS_LIST_DAM = New List(Of dam) From {New dam("Dầm", .sl_dam_x * .Count, .L_dam_x, .B_dam_x, .H_dam_x, .H_dam_x, soThanh, phiChinh, phiDai, aDai,
                                                          .sl_dam_y * .Count, .L_dam_y, .B_dam_y, .H_dam_y, .H_dam_y, soThanh, phiChinh, phiDai, aDai, .Soluong_cot * .Count, .X_cot, .Y_cot)}
            ' The slab receives the same bar size and spacing for both directions, together with
            ' the column and beam layout.
            SYS_LIST_SAN = New List(Of san) From {New san("Sàn", .Soluong_san, .Lx_san, .Ly_san, .H_san, phiSan, phiSan, aSan, aSan, .Soluong_cot, .X_cot, .Y_cot,
                                                          .sl_dam_x, .L_dam_x, .B_dam_x, .sl_dam_y, .L_dam_y, .B_dam_y)}
            ' Walls fill a share of the beam lines, under the beams, on every storey.
            SYS_LIST_TUONG = New List(Of Tuong) From {New Tuong("Tường", soTang, Tinh_Dai_tuong(Tinh_lv(1, Liv_X, Liv_Y, Liv_H) / 1000, loai), caoTang - .H_dam_y, 0.22)}
            ' Ceilings: the slab soffit and the sides of the beams under it.
            SYS_LIST_TRAN = New List(Of tran) From {New tran("Trần", soTang, S_san, .sl_dam_x * .L_dam_x * 2 * .H_dam_x + .sl_dam_y * .L_dam_y * 2 * .H_dam_y)}
        End With
        ' Bathroom floor and wall tiling areas are asked for one room (argument 1), while the room
        ' count goes as a separate argument.
        SYS_LIST_OP_LAT = New List(Of op_lat) From {New op_lat("Ốp lát", Tinh_so_phong_wc(soTang, loai), Tinh_S_latwc_san(1, loai), Tinh_S_opwc_san(1, loai), soTang, Tinh_S_lat_san(S_san, loai))}
        ' Stairs take a quarter of a floor (code 9) times the type's factor; their handrail walls
        ' rise one storey per flight.
        SYS_LIST_THANGBO = New List(Of thangbo) From {New thangbo("Cầu thang", chuVi / 4, Tinh_lv(9, Liv_X, Liv_Y, Liv_H) * Tinh_he_so_thang(loai), 0, ((soTang - 1) * caoTang).ToString)}
        ' The roof: sê nô round the perimeter, the sloped area (code 8) and a gable wall at each end.
        SYS_LIST_MAI = New List(Of mai) From {New mai("Mái", chuVi, Tinh_lv(8, Liv_X, Liv_Y, Liv_H), 0, 2 * info.Ly_san)}
        ' Doors depend on the floor area and storey count; the kitchen cabinet depends only on the
        ' building type.
        SYS_LIST_NOITHAT = New List(Of noithat) From {New noithat("Nội thất", Tinh_Cua(S_san, soTang, loai), Tu_bep(loai), Tu_ao(soTang, loai), Tu_lavabo(soTang, loai))}
        ' Services' builder's work: a drain and cable trench round the building, the bathrooms' sunken
        ' floors that take the pipes and a services shaft the building's height.
        SYS_LIST_CODIEN = New List(Of codien) From {New codien("Cơ điện", chuVi, Tinh_so_phong_wc(soTang, loai) * Tinh_S_latwc_san(1, loai), 0, (soTang * caoTang).ToString)}
    End Sub

    ''' <summary>The unit price of each norm, from Data.esp's Gia sheet in the chosen region's column.</summary>
    Private Function DocDonGia(soDinhMuc As Integer) As List(Of Double)
        ' The list is filled with soDinhMuc zeros first, so callers can index every norm even when
        ' the file is missing; with a count of 0 the array is empty and nothing is read.
        Dim gia As New List(Of Double)(New Double(soDinhMuc - 1) {})
        If Not IO.File.Exists(excelFilePath) Then Return gia
        ' A separate Excel instance is started for each call and closed at the end.
        Dim app As New Excel.Application
        Dim wb As Excel.Workbook = app.Workbooks.Open(excelFilePath)
        Dim ws As Excel.Worksheet = wb.Sheets("Gia")
        ' The price column comes from the chosen region and price type together.
        Dim cot As Integer = KhuVuc_LoaiDonGia(cbo_khu_vuc.Text, cbo_loai_don_gia.Text)
        For i = 0 To soDinhMuc - 1
            ' Norm i sits on row 6 + i. An empty cell becomes 0 through If, and Val turns the cell
            ' into a number, giving 0 for text that does not start with one.
            gia(i) = Val(If(ws.Cells(6 + i, cot).Value, 0))
        Next
        ' The workbook is closed without saving, so reading prices never changes the file.
        wb.Close(False)
        app.Quit()
        Return gia
    End Function

    ''' <summary>Every norm with no quantity yet, in the norms' order.</summary>
    Private Function KhoiLuongTrong(dms As List(Of DinhMuc)) As List(Of DinhMuc)
        ' Each norm is cloned and its quantity and explanation are reset, so every norm starts at
        ' 0 with an empty explanation list whatever the file held.
        Return dms.Select(Function(x)
                              Dim d = x.Clone
                              d.KhoiLuong = 0
                              d.DienGiai = New List(Of String)
                              Return d
                          End Function).ToList
    End Function

    ' The norms' codes, names, units and prices, the take-off and the table rows while
    ' chi_tiet_khoi_luong runs.
    Private _MaHieu_dt, _NoiDung_dt, _DonVi_dt As List(Of String)
    ''' <summary>
    ''' All these fields are set at the start of chi_tiet_khoi_luong; Ghi and CongDon read them, so
    ''' they may run only after that start.
    ''' </summary>
    Private _DonGia_dt As List(Of Double)
    ''' <summary>
    ''' This becomes DKL at the end of the run, as the same list object.
    ''' </summary>
    Private _kl As List(Of DinhMuc)
    ''' <summary>
    ''' The first entry is the header row, which HienThiBang skips and HienThiTongCong mimics with a
    ''' placeholder.
    ''' </summary>
    Private _strs As List(Of List(Of String))

    ''' <summary>Works out a kind of component and writes its part of the table, under its heading.</summary>
    Private Sub Phan(Of T)(ds As List(Of T), tieuDe As String, tinh As Action(Of T), ghi As Action(Of List(Of T), String))
        ' A missing or empty list writes nothing, not even its heading, so component kinds that
        ' are absent leave no trace in the table.
        If ds Is Nothing OrElse ds.Count = 0 Then Return
        ' Every component is computed before any row is written, because the writers read the
        ' quantities and formulas that the computation fills in.
        ds.ForEach(tinh)
        ThemHangMucLon(_strs, tieuDe)
        ghi(ds, tieuDe)
    End Sub

    ''' <summary>One output of the components as the row of the norm at index.</summary>
    Private Sub Ghi(Of T)(ds As List(Of T), index As Integer, hangMuc As String, giaTri As Func(Of T, Decimal), dienGiai As Func(Of T, String))
        ' Forwards the shared state; the index picks the norm by its place among the shipped
        ' norms, and the heading becomes the row's HangMuc.
        GhiKhoiLuongCauKien(ds, index, hangMuc, _MaHieu_dt, _NoiDung_dt, _DonVi_dt, _DonGia_dt, _kl, _strs, giaTri, dienGiai)
    End Sub

    ''' <summary>One output added to the quantity that other components already gave the norm at index.</summary>
    Private Sub CongDon(Of T)(ds As List(Of T), index As Integer, giaTri As Func(Of T, Decimal), dienGiai As Func(Of T, String))
        ' Takes no heading: the value is added to the quantity and explanation that an earlier Ghi
        ' gave the same norm, so the earlier write must come first.
        GhiKhoiLuongCongDon(ds, index, _MaHieu_dt, _NoiDung_dt, _DonVi_dt, _DonGia_dt, _kl, _strs, giaTri, dienGiai)
    End Sub

    ''' <summary>
    ''' The quantity take-off: every component's quantities written into Data123 (unless hienThi is
    ''' False) by norm, with their formulas as the explanation, and DKL filled in the shipped norms'
    ''' order, so that each output keeps its norm whatever norms the user adds or removes.
    ''' </summary>
    Public Sub chi_tiet_khoi_luong(Optional hienThi As Boolean = True)
        ' All six shared fields are rebuilt on every call, so a second run starts from a fresh
        ' zero take-off instead of adding onto the first.
        Dim dms As List(Of DinhMuc) = TaiFileDinhMuc.TaiFile(goc:=True)
        _MaHieu_dt = dms.Select(Function(x) x.MaHieu).ToList
        _NoiDung_dt = dms.Select(Function(x) x.TenCongViec).ToList
        _DonVi_dt = dms.Select(Function(x) x.DonVi).ToList
        ' Prices are read through Excel once per run, in the same order as the codes above.
        _DonGia_dt = DocDonGia(dms.Count)
        _kl = KhoiLuongTrong(dms)
        _strs = TaoTieuDeBangKhoiLuong()

        ' The steel input mode comes from three radio buttons; the weight and ratio are read
        ' whichever mode is chosen and are passed to every reinforced component.
        Dim loaiThep = XacDinhLuaChonThep(rdo_nhap_thep.Checked, rdo_nhap_trong_luong.Checked, rdo_nhap_ham_luong.Checked)
        Dim trongLuong As Decimal = DocSo(txt_trong_luong.Text), hamLuong As Decimal = DocSo(txt_ham_luong.Text)
        Dim loaiKCT = XacDinhLuaChonKCT(rdo_kct_kich_thuoc.Checked, rdo_kct_trong_luong.Checked)
        Dim tietDien As String = cbo_tiet_dien_kct.Text
        ' Runs before any Phan call, so columns, beams, slabs, walls, tiling, ceilings, stairs,
        ' roof, fittings and services reflect the current inputs. The footing, tie-beam, tank and
        ' steel-member lists are left as they are.
        TaoCauKienCongTrinh()

        ' One part of the table per kind of component and one row per output, under the norm
        ' index that the shipped norms give it.
        Phan(SYS_LIST_MONG_DON, "MÓNG ĐƠN", Sub(x) x.KL_MD(loaiThep, trongLuong, hamLuong),
             Sub(ds, hm)
                 ' Each Ghi pairs a quantity with its formula text; for single footings, index 0
                 ' receives the machine excavation.
                 Ghi(ds, 0, hm, Function(x) x.dao_dat_may_md, Function(x) x.dao_dat_may_mds)
                 Ghi(ds, 1, hm, Function(x) x.dao_dat_thucong_md, Function(x) x.dao_dat_thucong_mds)
                 Ghi(ds, 2, hm, Function(x) x.dap_dat_md, Function(x) x.dap_dat_mds)
                 Ghi(ds, 3, hm, Function(x) x.VK_lot_md, Function(x) x.VK_lot_mds)
                 Ghi(ds, 4, hm, Function(x) x.BT_lot_md, Function(x) x.BT_lot_mds)
                 Ghi(ds, 5, hm, Function(x) x.VK_md, Function(x) x.VK_mds)
                 Ghi(ds, 6, hm, Function(x) x.thep_md, Function(x) x.thep_mds)
                 Ghi(ds, 7, hm, Function(x) x.BT_md, Function(x) x.BT_mds)
             End Sub)
        Phan(SYS_LIST_MONG_BANG, "MÓNG BĂNG", Sub(x) x.KL_MB(loaiThep, trongLuong, hamLuong),
             Sub(ds, hm)
                 Ghi(ds, 8, hm, Function(x) x.dao_dat_may_mb, Function(x) x.dao_dat_may_mbs)
                 Ghi(ds, 9, hm, Function(x) x.dao_dat_thucong_mb, Function(x) x.dao_dat_thucong_mbs)
                 Ghi(ds, 10, hm, Function(x) x.dap_dat_mb, Function(x) x.dap_dat_mbs)
                 Ghi(ds, 11, hm, Function(x) x.VK_lot_mb, Function(x) x.VK_lot_mbs)
                 Ghi(ds, 12, hm, Function(x) x.BT_lot_mb, Function(x) x.BT_lot_mbs)
                 Ghi(ds, 13, hm, Function(x) x.VK_mb, Function(x) x.VK_mbs)
                 Ghi(ds, 14, hm, Function(x) x.thep_mb, Function(x) x.thep_mbs)
                 Ghi(ds, 15, hm, Function(x) x.BT_mb, Function(x) x.BT_mbs)
             End Sub)
        Phan(SYS_LIST_MONG_COC, "MÓNG CỌC", Sub(x) x.KL_MC(loaiThep, trongLuong, hamLuong),
             Sub(ds, hm)
                 Ghi(ds, 16, hm, Function(x) x.dao_dat_may_mc, Function(x) x.dao_dat_may_mcs)
                 Ghi(ds, 17, hm, Function(x) x.dao_dat_thucong_mc, Function(x) x.dao_dat_thucong_mcs)
                 Ghi(ds, 18, hm, Function(x) x.dap_dat_mc, Function(x) x.dap_dat_mcs)
                 Ghi(ds, 19, hm, Function(x) x.VK_lot_mc, Function(x) x.VK_lot_mcs)
                 Ghi(ds, 20, hm, Function(x) x.BT_lot_mc, Function(x) x.BT_lot_mcs)
                 Ghi(ds, 21, hm, Function(x) x.VK_mc, Function(x) x.VK_mcs)
                 Ghi(ds, 22, hm, Function(x) x.thep_mc, Function(x) x.thep_mcs)
                 Ghi(ds, 23, hm, Function(x) x.BT_mc, Function(x) x.BT_mcs)
                 Ghi(ds, 24, hm, Function(x) x.KL_coc, Function(x) x.KL_cocs)
             End Sub)
        Phan(SYS_LIST_GIANG_MONG, "GIẰNG MÓNG", Sub(x) x.KL_GIANG(loaiThep, trongLuong, hamLuong),
             Sub(ds, hm)
                 Ghi(ds, 25, hm, Function(x) x.DAO_M, Function(x) x.DAO_Ms)
                 Ghi(ds, 26, hm, Function(x) x.DAO_TC, Function(x) x.DAO_TCs)
                 Ghi(ds, 27, hm, Function(x) x.DAP, Function(x) x.DAPs)
                 Ghi(ds, 28, hm, Function(x) x.VK_lot_g, Function(x) x.VK_lot_gs)
                 Ghi(ds, 29, hm, Function(x) x.BT_lot_g, Function(x) x.BT_lot_gs)
                 Ghi(ds, 30, hm, Function(x) x.Xay_gach_g, Function(x) x.Xay_gach_gs)
                 Ghi(ds, 31, hm, Function(x) x.Xay_da_g, Function(x) x.Xay_da_gs)
                 Ghi(ds, 32, hm, Function(x) x.VK_g, Function(x) x.VK_gs)
                 Ghi(ds, 33, hm, Function(x) x.thep_g, Function(x) x.thep_gs)
                 Ghi(ds, 34, hm, Function(x) x.BT_g, Function(x) x.BT_gs)
             End Sub)
        Phan(SYS_LIST_NUOC_TUHOAI_HAM, "BỂ NƯỚC, BỂ TỰ HOẠI, TẦNG HẦM", Sub(x) x.KL_NUOC_TUHOAI_HAM(),
             Sub(ds, hm)
                 Ghi(ds, 35, hm, Function(x) x.Dao_dat_n, Function(x) x.Dao_dat_ns)
                 Ghi(ds, 36, hm, Function(x) x.Dap_dat_n, Function(x) x.Dap_dat_ns)
                 Ghi(ds, 37, hm, Function(x) x.vk_lot_n, Function(x) x.vk_lot_ns)
                 Ghi(ds, 38, hm, Function(x) x.bt_lot_n, Function(x) x.bt_lot_ns)
                 Ghi(ds, 39, hm, Function(x) x.bt_day_n, Function(x) x.bt_day_ns)
                 Ghi(ds, 40, hm, Function(x) x.xay_n, Function(x) x.xay_ns)
                 Ghi(ds, 41, hm, Function(x) x.trat_n, Function(x) x.trat_ns)
                 Ghi(ds, 42, hm, Function(x) x.tam_dan_n, Function(x) x.tam_dan_ns)
                 Ghi(ds, 43, hm, Function(x) x.Dao_dat_h, Function(x) x.Dao_dat_hs)
                 Ghi(ds, 44, hm, Function(x) x.Dap_dat_h, Function(x) x.Dap_dat_hs)
                 Ghi(ds, 45, hm, Function(x) x.vk_lot_h, Function(x) x.vk_lot_hs)
                 Ghi(ds, 46, hm, Function(x) x.bt_lot_h, Function(x) x.bt_lot_hs)
                 Ghi(ds, 47, hm, Function(x) x.bt_day_h, Function(x) x.bt_day_hs)
                 Ghi(ds, 48, hm, Function(x) x.xay_h, Function(x) x.xay_hs)
                 Ghi(ds, 49, hm, Function(x) x.trat_h, Function(x) x.trat_hs)
                 Ghi(ds, 50, hm, Function(x) x.tam_dan_h, Function(x) x.tam_dan_hs)
                 Ghi(ds, 51, hm, Function(x) x.vk_ham, Function(x) x.vk_hams)
                 Ghi(ds, 52, hm, Function(x) x.thep_ham, Function(x) x.thep_hams)
                 Ghi(ds, 53, hm, Function(x) x.bt_ham, Function(x) x.bt_hams)
                 Ghi(ds, 54, hm, Function(x) x.chong_tham_ham, Function(x) x.chong_tham_hams)
                 Ghi(ds, 55, hm, Function(x) x.trat_ham, Function(x) x.trat_hams)
             End Sub)
        Phan(SYS_LIST_COT, "CỘT", Sub(x) x.KL_COT(loaiThep, trongLuong, hamLuong),
             Sub(ds, hm)
                 Ghi(ds, 56, hm, Function(x) x.VK_Cot, Function(x) x.VK_Cots)
                 Ghi(ds, 57, hm, Function(x) x.THEP_Cot, Function(x) x.THEP_Cots)
                 Ghi(ds, 58, hm, Function(x) x.BT_Cot, Function(x) x.BT_Cots)
             End Sub)
        Phan(SYS_LIST_COTKCT, "CỘT THÉP", Sub(x) x.KL_COT_KCT(loaiKCT, tietDien),
             Sub(ds, hm)
                 Ghi(ds, 59, hm, Function(x) x.KL_KCT_COT, Function(x) x.KL_KCT_COTs)
                 Ghi(ds, 60, hm, Function(x) x.S_KCT_COT, Function(x) x.S_KCT_COTs)
             End Sub)
        Phan(SYS_LIST_DAM, "DẦM", Sub(x) x.KL_DamXY(loaiThep, trongLuong, hamLuong),
             Sub(ds, hm)
                 Ghi(ds, 61, hm, Function(x) x.VK_damX, Function(x) x.VK_damXs)
                 Ghi(ds, 62, hm, Function(x) x.THEP_damX, Function(x) x.THEP_damXs)
                 Ghi(ds, 63, hm, Function(x) x.BT_damX, Function(x) x.BT_damXs)
             End Sub)
        Phan(SYS_LIST_DAMKCT, "DẦM THÉP", Sub(x) x.KL_DAM_KCT(loaiKCT, tietDien),
             Sub(ds, hm)
                 Ghi(ds, 64, hm, Function(x) x.KL_KCT_COT, Function(x) x.KL_KCT_COTs)
                 Ghi(ds, 65, hm, Function(x) x.S_KCT_COT, Function(x) x.S_KCT_COTs)
             End Sub)
        Phan(SYS_LIST_SAN, "SÀN", Sub(x) x.KL_SAN1(loaiThep, trongLuong, hamLuong),
             Sub(ds, hm)
                 Ghi(ds, 66, hm, Function(x) x.VK_San, Function(x) x.VK_Sans)
                 Ghi(ds, 67, hm, Function(x) x.THEP_San, Function(x) x.THEP_Sans)
                 Ghi(ds, 68, hm, Function(x) x.BT_San, Function(x) x.BT_Sans)
             End Sub)
        Phan(SYS_LIST_THANGBO, "CẦU THANG", Sub(x) x.KL_THANGBO(),
             Sub(ds, hm)
                 ' Stairs write seven outputs to norms 69 to 75 through the same member names as
                 ' the roof.
                 Ghi(ds, 69, hm, Function(x) x.KL_xay_bao_seno, Function(x) x.KL_xay_bao_senos)
                 Ghi(ds, 70, hm, Function(x) x.KL_trat_seno, Function(x) x.KL_trat_senos)
                 Ghi(ds, 71, hm, Function(x) x.KL_lang, Function(x) x.KL_langs)
                 Ghi(ds, 72, hm, Function(x) x.KL_xay_thu_hoi, Function(x) x.KL_xay_thu_hois)
                 Ghi(ds, 73, hm, Function(x) x.KL_trat_thu_hoi, Function(x) x.KL_trat_thu_hois)
                 Ghi(ds, 74, hm, Function(x) x.KL_VK_Mai_thai, Function(x) x.KL_VK_Mai_thais)
                 Ghi(ds, 75, hm, Function(x) x.KL_BT_Mai_thai, Function(x) x.KL_BT_Mai_thais)
             End Sub)
        Phan(SYS_LIST_THANGKCT, "CẦU THANG THÉP", Sub(x) x.KL_THANG_KCT(loaiKCT, tietDien),
             Sub(ds, hm)
                 Ghi(ds, 76, hm, Function(x) x.KL_KCT_COT, Function(x) x.KL_KCT_COTs)
                 Ghi(ds, 77, hm, Function(x) x.S_KCT_COT, Function(x) x.S_KCT_COTs)
             End Sub)
        Phan(SYS_LIST_TUONG, "TƯỜNG", Sub(x) x.KL_TUONG(),
             Sub(ds, hm)
                 Ghi(ds, 78, hm, Function(x) x.KL_Xay_Tuong, Function(x) x.KL_Xay_Tuongs)
                 Ghi(ds, 79, hm, Function(x) x.KL_Trat_Tuong, Function(x) x.KL_Trat_Tuongs)
                 ' The plastered faces are puttied and painted.
                 Ghi(ds, 83, hm, Function(x) x.KL_Trat_Tuong, Function(x) x.KL_Trat_Tuongs)
                 Ghi(ds, 84, hm, Function(x) x.KL_Trat_Tuong, Function(x) x.KL_Trat_Tuongs)
                 Ghi(ds, 85, hm, Function(x) x.KL_Trat_Tuong, Function(x) x.KL_Trat_Tuongs)
             End Sub)
        Phan(SYS_LIST_OP_LAT, "ỐP LÁT", Sub(x) x.KL_OP_LAT(),
             Sub(ds, hm)
                 ' Tiling writes 80 to 82 here, between the wall rows, and its floor areas are
                 ' reused for 86 and 87 below.
                 Ghi(ds, 80, hm, Function(x) x.KL_latwcsan, Function(x) x.KL_latwcsans)
                 Ghi(ds, 81, hm, Function(x) x.KL_opwcsan, Function(x) x.KL_opwcsans)
                 Ghi(ds, 82, hm, Function(x) x.KL_latsan, Function(x) x.KL_latsans)
                 ' Bathroom floors are waterproofed and room floors screeded before tiling.
                 Ghi(ds, 86, hm, Function(x) x.KL_latwcsan, Function(x) x.KL_latwcsans)
                 Ghi(ds, 87, hm, Function(x) x.KL_latsan, Function(x) x.KL_latsans)
             End Sub)
        Phan(SYS_LIST_TRAN, "HOÀN THIỆN PHẦN TRẦN", Sub(x) x.KL_TRAN1(),
             Sub(ds, hm)
                 Ghi(ds, 88, hm, Function(x) x.KL_Tran, Function(x) x.KL_TranS)
                 Ghi(ds, 89, hm, Function(x) x.KL_Dam, Function(x) x.KL_DamS)
                 ' Norms 90, 91 and 92 all take the full beam-and-slab area.
                 Ghi(ds, 90, hm, Function(x) x.KL_Full_dam_san, Function(x) x.KL_Full_dam_sanS)
                 Ghi(ds, 91, hm, Function(x) x.KL_Full_dam_san, Function(x) x.KL_Full_dam_sanS)
                 Ghi(ds, 92, hm, Function(x) x.KL_Full_dam_san, Function(x) x.KL_Full_dam_sanS)
             End Sub)
        ' Uses the same heading text as the ceiling part above, so when both lists have items the
        ' heading appears twice.
        Phan(SYS_LIST_TRAN1, "HOÀN THIỆN PHẦN TRẦN", Sub(x) x.KL_TRAN11(),
             Sub(ds, hm)
                 Ghi(ds, 93, hm, Function(x) x.VK_Sanfull, Function(x) x.VK_Sanfulls)
                 Ghi(ds, 94, hm, Function(x) x.VK_San, Function(x) x.VK_Sans)
                 Ghi(ds, 95, hm, Function(x) x.VK_San, Function(x) x.VK_Sans)
                 Ghi(ds, 96, hm, Function(x) x.VK_damX, Function(x) x.VK_damXs)
             End Sub)
        Phan(SYS_LIST_MAI, "MÁI", Sub(x) x.KL_MAI(),
             Sub(ds, hm)
                 Ghi(ds, 97, hm, Function(x) x.KL_xay_bao_seno, Function(x) x.KL_xay_bao_senos)
                 Ghi(ds, 98, hm, Function(x) x.KL_trat_seno, Function(x) x.KL_trat_senos)
                 Ghi(ds, 99, hm, Function(x) x.KL_lang, Function(x) x.KL_langs)
                 Ghi(ds, 100, hm, Function(x) x.KL_xay_thu_hoi, Function(x) x.KL_xay_thu_hois)
                 Ghi(ds, 101, hm, Function(x) x.KL_trat_thu_hoi, Function(x) x.KL_trat_thu_hois)
                 Ghi(ds, 102, hm, Function(x) x.KL_VK_Mai_thai, Function(x) x.KL_VK_Mai_thais)
                 Ghi(ds, 103, hm, Function(x) x.KL_BT_Mai_thai, Function(x) x.KL_BT_Mai_thais)
                 ' Index 104 reuses the roof's formwork output that was already written at 102.
                 Ghi(ds, 104, hm, Function(x) x.KL_VK_Mai_thai, Function(x) x.KL_VK_Mai_thais)
                 ' The plastered sê nô and gable walls are painted with the walls.
                 For Each index In {83, 84, 85}
                     ' Adds to the wall rows rather than replacing them: with 300 m² of wall
                     ' plaster, 20 m² of sê nô and 15 m² of gable plaster, each of 83, 84 and 85
                     ' ends at 335, and the explanation joins the two formulas with "+".
                     CongDon(ds, index, Function(x) x.KL_trat_seno + x.KL_trat_thu_hoi, Function(x) x.KL_trat_senos & "+" & x.KL_trat_thu_hois)
                 Next
             End Sub)
        Phan(SYS_LIST_NOITHAT, "NỘI THẤT", Sub(x) x.KL_NOITHAT(),
             Sub(ds, hm)
                 ' Fittings write their four counts to 105 to 108, each with its own explanation
                 ' text.
                 Ghi(ds, 105, hm, Function(x) x.KL_cuaV, Function(x) x.KL_cuaS)
                 Ghi(ds, 106, hm, Function(x) x.KL_tubepV, Function(x) x.KL_tubepS)
                 Ghi(ds, 107, hm, Function(x) x.KL_tuaoV, Function(x) x.KL_tuaoS)
                 Ghi(ds, 108, hm, Function(x) x.KL_tulavaboV, Function(x) x.KL_tulavaboS)
             End Sub)
        Phan(SYS_LIST_CODIEN, "CƠ ĐIỆN", Sub(x) x.KL_CODIEN(),
             Sub(ds, hm)
                 ' Services reuse the roof's member names and write seven outputs to norms 109 to
                 ' 115.
                 Ghi(ds, 109, hm, Function(x) x.KL_xay_bao_seno, Function(x) x.KL_xay_bao_senos)
                 Ghi(ds, 110, hm, Function(x) x.KL_trat_seno, Function(x) x.KL_trat_senos)
                 Ghi(ds, 111, hm, Function(x) x.KL_lang, Function(x) x.KL_langs)
                 Ghi(ds, 112, hm, Function(x) x.KL_xay_thu_hoi, Function(x) x.KL_xay_thu_hois)
                 Ghi(ds, 113, hm, Function(x) x.KL_trat_thu_hoi, Function(x) x.KL_trat_thu_hois)
                 Ghi(ds, 114, hm, Function(x) x.KL_VK_Mai_thai, Function(x) x.KL_VK_Mai_thais)
                 Ghi(ds, 115, hm, Function(x) x.KL_BT_Mai_thai, Function(x) x.KL_BT_Mai_thais)
             End Sub)

        ' DKL must be set before the summary below, which reads it; the take-off and the estimate
        ' window then share this same list.
        DKL = _kl
        GhiTongHopVLNCM()
        ' With hienThi False, DKL and the summary sheet are still updated; only the table and its
        ' total are left as they were.
        If hienThi Then HienThiBang(_strs)
    End Sub

    ''' <summary>
    ''' Each resource's quantity over the take-off (the norm's quantity × DM × HeSo, summed over the
    ''' norms) into column F of Data.esp's summary sheet, on the row whose column B holds its code.
    ''' </summary>
    Private Sub GhiTongHopVLNCM()
        ' Without the workbook the summary is skipped, but DKL has already been filled.
        If Not IO.File.Exists(excelFilePath) Then Return
        ' Each pair is a resource code and its share: a norm quantity of 10 with DM 0.5 and HeSo
        ' 1.2 gives 6. A code that appears under several norms keeps every share in the lookup for
        ' summing.
        Dim tong = DKL.SelectMany(Function(d) d.VLNCM.Select(Function(r) (r.MaHieu, d.KhoiLuong * r.DM * r.HeSo))).ToLookup(Function(x) x.MaHieu, Function(x) x.Item2)
        Dim app As New Excel.Application
        Dim wb As Excel.Workbook = app.Workbooks.Open(excelFilePath)
        Dim ws As Excel.Worksheet = wb.Sheets("Out_KL_VL_NC_M")
        ' Only rows 6 to 57 are filled. A row with an empty code is skipped, and a code absent
        ' from the take-off gets 0, because the lookup returns an empty sequence.
        For dong = 6 To 57
            Dim ma As String = CStr(ws.Cells(dong, 2).Value)
            If ma <> "" Then ws.Cells(dong, 6).Value = tong(ma).Sum()
        Next
        ' Unlike DocDonGia, the workbook is saved on close so that the summary persists.
        wb.Close(True)
        app.Quit()
    End Sub

    ''' <summary>Shows the rows under the header row and their total beside the table.</summary>
    Private Sub HienThiBang(strs As List(Of List(Of String)))
        ' The rows are cleared first so the table shows only this run; entry 0 of strs is the
        ' header row and is not added.
        Data123.Rows.Clear()
        For Each row In strs.Skip(1)
            Data123.Rows.Add(row.ToArray)
        Next
        HienThiTongCong()
    End Sub

    ''' <summary>The total of the amounts in the table shown, beside the table.</summary>
    Private Sub HienThiTongCong()
        ' Every cell is read as a string, Nothing included, so the total follows whatever the
        ' table shows, whether computed, opened or imported.
        Dim bang = Data123.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells.Cast(Of DataGridViewCell).Select(Function(c) CStr(c.Value)).ToList)
        ' Prepending Nothing puts a placeholder where the header row would be, giving TinhTongCong
        ' the same shape as the take-off rows it receives elsewhere.
        lbl_tong_cong.Text = "Tổng cộng: " & TinhTongCong(bang.Prepend(Nothing).ToList).ToString("#,##0") & " đồng"
    End Sub

    ''' <summary>Adds a norm as a row of the table, and to DKL, with a quantity of 1.</summary>
    Private Sub ChenDinhMuc(dm As DinhMuc, donGia As Double)
        ' Before any take-off has run, DKL is built as a zero take-off of the shipped norms, so
        ' the inserted norm joins a full list.
        If DKL Is Nothing Then DKL = KhoiLuongTrong(TaiFileDinhMuc.TaiFile(goc:=True))
        ' A norm matches only when both code and name are equal, and the first match is used.
        Dim d = DKL.FirstOrDefault(Function(x) x.MaHieu = dm.MaHieu AndAlso x.TenCongViec = dm.TenCongViec)
        ' An unmatched norm is cloned, starts at 0 and is appended under the custom-code heading,
        ' so it follows every shipped norm in DKL.
        If d Is Nothing Then
            d = dm.Clone
            d.KhoiLuong = 0
            d.HangMuc = "MÃ HIỆU TÙY CHỈNH"
            DKL.Add(d)
        End If
        ' Each insertion adds 1: inserting the same norm twice gives a quantity of 2 in DKL but
        ' two separate table rows of 1.
        d.KhoiLuong += 1
        ' With a quantity of 1, the amount equals the unit price; the "#,###" format shows a price
        ' of 0 as an empty cell.
        Data123.Rows.Add(dm.MaHieu, dm.TenCongViec, dm.DonVi, "1", donGia.ToString("#,###"), donGia.ToString("#,###"))
        HienThiTongCong()
    End Sub
#End Region

#Region "Menu"
    Private Sub mnuMoi_Click(sender As Object, e As EventArgs) Handles mnuMoi.Click
        ' Clears every component, resets the window's settings, then runs the take-off so the
        ' table matches the now-empty lists plus the building's components from the reset inputs.
        MoiDanhSachCauKien()
        ResetSetting(Me)
        chi_tiet_khoi_luong()
    End Sub

    Private Sub mnuMo_Click(sender As Object, e As EventArgs) Handles mnuMo.Click
        Open_est(Me)
        ' The estimate window prices the opened project's take-off; the table stays as it was saved.
        chi_tiet_khoi_luong(False)
        ' The total is worked out from the table as opened, since chi_tiet_khoi_luong(False)
        ' leaves the table and its total untouched.
        HienThiTongCong()
    End Sub

    Private Sub mnuLuu_Click(sender As Object, e As EventArgs) Handles mnuLuu.Click
        Save_est(Me)
    End Sub

    Private Sub mnuThoat_Click(sender As Object, e As EventArgs) Handles mnuThoat.Click
        Me.Close()
    End Sub

    Private Sub mnuMongDon_Click(sender As Object, e As EventArgs) Handles mnuMongDon.Click
        frm_Mong_Don.ShowDialog(Me)
    End Sub

    Private Sub mnuThongTinCongTrinh_Click(sender As Object, e As EventArgs) Handles mnuThongTinCongTrinh.Click
        Import_thongtincongtrinh.ShowDialog(Me)
    End Sub

    Private Sub mnuGiaVLNC_Click(sender As Object, e As EventArgs) Handles mnuGiaVLNC.Click
        Import_VL_NC_VAT.ShowDialog(Me)
    End Sub

    Private Sub mnuGiaTongHop_Click(sender As Object, e As EventArgs) Handles mnuGiaTongHop.Click
        Import_Gia_Tong_Hop.ShowDialog(Me)
    End Sub

    Private Sub mnuDuToan_Click(sender As Object, e As EventArgs) Handles mnuDuToan.Click
        ' The window receives the same DKL list. When DKL is Nothing or empty, the window's
        ' ResetData falls back to KLS or to demo data.
        Dim frm As New DuToanFrm With {.ExternalDKL = DKL}
        frm.Show(Me)
    End Sub

    Private Sub mnuTimMaHieu_Click(sender As Object, e As EventArgs) Handles mnuTimMaHieu.Click
        ' The search list comes from TaiFile with its default arguments, whereas the price lookup
        ' below uses only the shipped norms.
        Dim dms = TaiFileDinhMuc.TaiFile()
        Using frm As New FrmTimMaHieu(dms)
            If frm.ShowDialog(Me) <> DialogResult.OK OrElse frm.SelectedDinhMuc Is Nothing Then Return
            Dim dm = frm.SelectedDinhMuc
            ' Data.esp's Gia sheet has a row per shipped norm; a norm the user added is priced from its resources.
            Dim goc = TaiFileDinhMuc.TaiFile(goc:=True)
            ' As in ChenDinhMuc, a norm matches on both code and name; i is its row offset in the
            ' Gia sheet.
            Dim i = goc.FindIndex(Function(x) x.MaHieu = dm.MaHieu AndAlso x.TenCongViec = dm.TenCongViec)
            If i >= 0 Then
                ' The whole price column is read to take one value at index i.
                ChenDinhMuc(dm, DocDonGia(goc.Count)(i))
            Else
                Dim dgt = TaiFileDinhMuc.TaiFileGiaThang()
                ' A resource with no monthly price counts as 0. Two resources with 0.5 × 1 ×
                ' 200000 and 2 × 1.1 × 50000 give 100000 + 110000 = 210000.
                ChenDinhMuc(dm, dm.VLNCM.Sum(Function(x) x.DM * x.HeSo * dgt.Where(Function(p) p.MaHieu = x.MaHieu).Select(Function(p) p.GiaThang).FirstOrDefault()))
            End If
        End Using
    End Sub

    Private Sub mnuMaHieuTuyChinh_Click(sender As Object, e As EventArgs) Handles mnuMaHieuTuyChinh.Click
        Dim dgt = TaiFileDinhMuc.TaiFileGiaThang()
        Dim dms = TaiFileDinhMuc.TaiFile()
        ' The norms' resources are priced from the monthly prices, for the window's prices.
        For Each r In dms.SelectMany(Function(x) x.VLNCM)
            ' When several price rows share a code, the first one's price is used; a missing code
            ' gives 0.
            r.GiaThang = dgt.Where(Function(p) p.MaHieu = r.MaHieu).Select(Function(p) p.GiaThang).FirstOrDefault()
        Next
        ' The same app name and section as DuToanFrm's settings, and keys matching its rate boxes'
        ' names, so this window gets the rates last saved there with the same defaults.
        Dim ns = GetType(DinhMuc).GetType().Namespace
        ' Saved rates are text; Val gives 0 for text that does not start with a number.
        Using frm As New FrmThemMaHieuTuyChinh(dgt, dms, Val(GetSetting(ns, "Setting", "cpGT", "10.0")), Val(GetSetting(ns, "Setting", "cpLN", "12.0")), Val(GetSetting(ns, "Setting", "cpVAT", "10.0")))
            Dim ketQua = frm.ShowDialog(Me)
            If ketQua = DialogResult.OK AndAlso frm.ResultDinhMuc IsNot Nothing Then
                Dim dm = frm.ResultDinhMuc
                ' The unit price is recomputed from the resources as DM × HeSo × GiaThang summed,
                ' whatever the dialog set.
                dm.DonGia = dm.VLNCM.Sum(Function(x) x.DM * x.HeSo * x.GiaThang)
                ' Either the norm goes into the table at that price, or it is stored in the norms
                ' file; the two choices exclude each other.
                If frm.InsertToTable Then
                    ChenDinhMuc(dm, dm.DonGia)
                Else
                    ' "Add to the norms": the new norm is kept in the norms' file.
                    dm.STT = (dms.Count + 1).ToString
                    ' Numbering continues after the last norm: with 120 norms the new one gets STT
                    ' "121".
                    dms.Add(dm)
                    TaiFileDinhMuc.SaveFileDM(dms)
                End If
            End If
        End Using
    End Sub

    Private Sub mnuExportVL_Click(sender As Object, e As EventArgs) Handles mnuExportVL.Click
        Export_VL.ShowDialog(Me)
    End Sub

    Private Sub mnuExportNC_Click(sender As Object, e As EventArgs) Handles mnuExportNC.Click
        Export_NC.ShowDialog(Me)
    End Sub

    Private Sub mnuExportM_Click(sender As Object, e As EventArgs) Handles mnuExportM.Click
        Export_M.ShowDialog(Me)
    End Sub

    Private Sub mnuExportKhac_Click(sender As Object, e As EventArgs) Handles mnuExportKhac.Click
        Export_Khac.ShowDialog(Me)
    End Sub

    Private Sub mnuXuatMau_Click(sender As Object, e As EventArgs) Handles mnuXuatMau.Click
        ' Builds the sample export from the table; the three export and save routines below take
        ' the same numeric arguments.
        xuat_excel_mau(Data123, 2, 1, 4)
    End Sub

    Private Sub mnuXuatMauChen_Click(sender As Object, e As EventArgs) Handles mnuXuatMauChen.Click
        xuat_excel_mau_chen(Data123, 2, 1, 4)
    End Sub

    Private Sub mnuLuuVaoMau_Click(sender As Object, e As EventArgs) Handles mnuLuuVaoMau.Click
        luu_vao_mau(Data123, 2, 1, 4)
    End Sub

    Private Sub mnuXuatExcel_Click(sender As Object, e As EventArgs) Handles mnuXuatExcel.Click
        xuat_excel_est(Data123)
    End Sub

    Private Sub mnuXuatExcelFile_Click(sender As Object, e As EventArgs) Handles mnuXuatExcelFile.Click
        xuat_excel_file(Data123)
    End Sub

    Private Sub mnuNhapExcel_Click(sender As Object, e As EventArgs) Handles mnuNhapExcel.Click
        nhap_excel_file(Data123)
        ' The total is recomputed because the import replaces the table's rows.
        HienThiTongCong()
    End Sub

    Private Sub mnuXuatPdf_Click(sender As Object, e As EventArgs) Handles mnuXuatPdf.Click
        ' Works on the workbook at excelFilePath_Full, not on the table.
        Xuat_EXCEL_to_pdf(excelFilePath_Full)
    End Sub

    Private Sub mnuCopy_Click(sender As Object, e As EventArgs) Handles mnuCopy.Click
        copy_excel_est(Data123)
    End Sub

    Private Sub mnuAI_Click(sender As Object, e As EventArgs) Handles mnuAI.Click
        ' A new chat window is created only when none exists or the previous one has been
        ' disposed; it is bound to the take-off table.
        If _aiChat Is Nothing OrElse _aiChat.IsDisposed Then _aiChat = New FrmAIChat(Data123)
        _aiChat.Show(Me)
    End Sub

    Private Sub mnuGopY_Click(sender As Object, e As EventArgs) Handles mnuGopY.Click
        GopY.ShowDialog(Me)
    End Sub

    Private Sub mnuTacGia_Click(sender As Object, e As EventArgs) Handles mnuTacGia.Click
        frm_tacgia.ShowDialog(Me)
    End Sub

    Private Sub mnuBanQuyen_Click(sender As Object, e As EventArgs) Handles mnuBanQuyen.Click
        frm_Ban_Quyen.ShowDialog(Me)
    End Sub

    Private Sub mnuDangNhap_Click(sender As Object, e As EventArgs) Handles mnuDangNhap.Click
        Dang_Nhap_Online.ShowDialog(Me)
    End Sub

    Private Sub mnuDangKy_Click(sender As Object, e As EventArgs) Handles mnuDangKy.Click
        Dang_ky_online.ShowDialog(Me)
    End Sub

    Private Sub mnuLink_Click(sender As Object, e As EventArgs) Handles mnuWeb.Click, mnuYoutube.Click, mnuFacebook.Click, mnuZalo.Click
        ' One handler serves four menu items; the target comes from the clicked item's Tag and is
        ' handed to explorer.
        Process.Start("explorer", CStr(CType(sender, ToolStripItem).Tag))
    End Sub
#End Region
End Class
