Imports Estimate.DuToan

Public Class MainWindowTests
    ''' <summary>The program's main window, with no state saved by an earlier run, shown.</summary>
    Public Shared Function OpenMainWindow() As Estimate_Main
        Directory.CreateDirectory(PATH_FORM_SETTINGS)
        For Each f In Directory.GetFiles(PATH_FORM_SETTINGS, "Estimate_Main.*")
            File.Delete(f)
        Next
        Dim main = Global.Estimate.My.MyProject.Forms.Estimate_Main
        main.Show()
        Return main
    End Function

    ''' <summary>A two-storey town house of 10 m × 15 m, with the footings window's default footing M1.</summary>
    Public Shared Function TownHouseTakeOff() As Estimate_Main
        Dim main = OpenMainWindow()
        main.cbo_loai_cong_trinh.Text = "Nhà phố"
        main.txt_dai_X.Text = "10000"
        main.txt_dai_Y.Text = "15000"
        main.txt_so_tang.Text = "2"
        Press(main.btn_tao_truc)
        Drive(Sub() Press(main.mnuMongDon), Use(Of frm_Mong_Don)(Sub(v) Press(v.btn_them_md)))
        Press(main.btn_tinh)
        Return main
    End Function

    ''' <summary>Finds a norm with the norm search and inserts it: the table's last row.</summary>
    Public Shared Function InsertSearchedNorm(main As Estimate_Main, search As String) As DataGridViewRow
        Drive(Sub() Press(main.mnuTimMaHieu),
              Use(Of FrmTimMaHieu)(Sub(f)
                                        Member(Of TextBox)(f, "txtSearch").Text = search
                                        Press(AllControls(f).OfType(Of Button).First(Function(b) b.Text.Contains("Chèn")))
                                    End Sub))
        Return main.Data123.Rows.Cast(Of DataGridViewRow).Last()
    End Function

    <Fact>
    Sub MainWindowOpensAndCloses()
        Dim main = OpenMainWindow()
        Application.DoEvents()
        Assert.True(main.Visible)
        Assert.NotNull(main.MainMenuStrip)
        main.Close()
        Assert.True(main.IsDisposed)
    End Sub

    <Fact>
    Sub HelpMenuOpensTheAuthorWindowAndTheLinks()
        Dim main = OpenMainWindow()
        Drive(Sub() Press(main.mnuTacGia), Use(Of frm_tacgia)(Sub(f) Assert.True(f.Visible)))
        ' A link goes to explorer, as files do, which opens it.
        Press(main.mnuWeb)
        main.Close()
    End Sub

    <Fact>
    Sub TakeOffOfATownHouseGivesTheComponentsQuantities()
        Dim main = TownHouseTakeOff()
        ' DKL lines up with the norms, one entry each, in their order.
        Dim dms = TaiFileDinhMuc.TaiFile()
        Assert.Equal(dms.Select(Function(x) x.MaHieu), main.DKL.Select(Function(x) x.MaHieu))
        ' Footing M1 (12 footings of 1.5 × 1.6 m, 1.75 m deep, 1.2 m neck): 80% of the dug prismoid
        ' 12 × 1.75/6 × (1.5×1.6 + 4.2×4.4 + 2.7×2.8) by machine.
        Assert.Equal(79.632, main.DKL(0).KhoiLuong, 3)
        Assert.Equal("MÓNG ĐƠN", main.DKL(0).HangMuc)
        ' 3 × 4 axes give 12 columns 0.22 × 0.3, 7.8 m less one 0.5 m beam high, each through 2 slabs of 0.1 m.
        Assert.Equal(12 * 7.3 * 2 * 0.52 - 12 * 2 * 0.1 * 2 * 0.52, main.DKL(56).KhoiLuong, 3)
        Assert.Equal(12 * (7.3 * 0.22 * 0.3 - 2 * 0.1 * 0.22 * 0.3), main.DKL(58).KhoiLuong, 4)
        ' Nhà phố, 2 storeys: 3 bathrooms of 4.5 m² floor tiles.
        Assert.Equal(13.5, main.DKL(80).KhoiLuong, 3)
        ' The table shows each norm's row, its formula below it, and the total beside it.
        Dim rows = main.Data123.Rows.Cast(Of DataGridViewRow).ToList
        Dim footing = rows.First(Function(r) CStr(r.Cells(0).Value) = "AB.25112")
        Assert.Equal(Draws.ToStr(79.632, 2), footing.Cells(3).Value)
        Assert.StartsWith("80%*12*", CStr(rows(rows.IndexOf(footing) + 1).Cells(1).Value))
        Assert.Contains(rows, Function(r) CStr(r.Cells(1).Value) = "CỘT")
        Dim total = rows.Where(Function(r) r.Cells.Count = 6 AndAlso CStr(r.Cells(5).Value) <> "").Sum(Function(r) Double.Parse(CStr(r.Cells(5).Value).Replace(",", "")))
        Assert.True(total > 0)
        Assert.Contains(total.ToString("#,##0"), main.lbl_tong_cong.Text)
        main.Close()
    End Sub

    <Fact>
    Sub StoreyAddedAfterTheAxesIsNumberedAndCounted()
        Dim main = OpenMainWindow()
        main.txt_so_tang.Text = "3"
        Press(main.btn_tao_truc)
        Press(main.btn_them_tang)
        ' The ground is storey 0, so the one added over three storeys is the fourth.
        Assert.Equal("4", main.Liv_H.Items(4).Text)
        Press(main.btn_tinh)
        Assert.Equal(4, SYS_LIST_SAN.Single().Soluong_san)
        main.Close()
    End Sub

    <Fact>
    Sub FootingsWindowShowsAndKeepsItsFootingsWhenOpenedAgain()
        Dim main = OpenMainWindow()
        Press(main.btn_tao_truc)
        Drive(Sub() Press(main.mnuMongDon),
              Sub(f)
                  Dim v = DirectCast(f, frm_Mong_Don), closed = False
                  Press(v.btn_them_md)
                  Press(v.btn_them_md)
                  ' With no name and no count, a footing of none is added, and the next name is 1.
                  v.txt_ten_md.Text = ""
                  v.txt_slmd.Text = ""
                  Press(v.btn_them_md)
                  Assert.Equal("1", v.txt_ten_md.Text)
                  v.txt_slmd.Text = "12"
                  AddHandler v.FormClosing, Sub() closed = True
                  Press(v.btn_default)
                  Assert.True(closed)
              End Sub)
        Drive(Sub() Press(main.mnuMongDon), Use(Of frm_Mong_Don)(Sub(v) Assert.Equal(3, v.lib_MD.Items.Count)))
        Press(main.btn_tinh)
        ' Two footings M1 of the town house's take-off.
        Assert.Equal(2 * 79.632, main.DKL(0).KhoiLuong, 3)
        main.Close()
    End Sub

    <Fact>
    Sub StripFootingsAndTanksCountEveryUnit()
        ' Two strip footings 2 × 1 m, each with one neck whose four 16 mm bars are the only steel.
        Dim strip As New Mong_Bang("MB1", 2, 1, 2, 1, 0.3, 0.3, 0.2, 0.4, 0.5, 0.22, 0.3, 4, 16, 6, 0, 12, 0, 0, 16, 6, 0)
        strip.KL_MB(1, 0, 0)
        ' A bar runs 0.3 m, the 1.4 m height and 30 diameters.
        Assert.Equal(Math.Round(8 * (0.3 + 1.4 + 0.48) * 7850 / 1000000 * Math.PI / 4 * 16 ^ 2, 2), strip.thep_mb, 2)
        Assert.Equal(2 * (2 * 1 * 0.3 + 0.22 * 0.3 * 0.5 + 0.2 / 6 * (2 * 1 + 2.32 * 1.4 + 0.32 * 0.4)), strip.BT_mb, 6)
        ' Two septic tanks 2 × 1 m with a 0.05 m cover slab each.
        Dim tanks As New Nuoc_Tuhoai_Ham(0, 0, 0, 0, 0, 0.05, 2, 2, 1, 1.5, 0, 0, 0, 0)
        tanks.KL_NUOC_TUHOAI_HAM()
        Assert.Equal(0.2, tanks.tam_dan_h, 6)
    End Sub

    <Fact>
    Sub ServicesPartFitsTheBuildingAndItsTotal()
        Dim main = OpenMainWindow()
        main.cbo_loai_cong_trinh.Text = "Biệt thự"
        main.txt_dai_X.Text = "12000"
        main.txt_dai_Y.Text = "18000"
        main.txt_so_tang.Text = "3"
        Press(main.btn_tao_truc)
        Press(main.btn_tinh)
        Dim services = main.DKL.Skip(109).ToList
        Assert.All(services, Sub(x) Assert.Contains(x.DonVi, {"m2", "m3"}))
        ' A trench round the 12.22 × 18.22 m building, 7 bathrooms of 5.4 m² and a shaft 3 × 3.9 m high.
        Assert.Equal(2 * (12.22 + 18.22) * 0.22 * 0.9, services(0).KhoiLuong, 3)
        Assert.Equal(7 * 5.4, services(2).KhoiLuong, 3)
        Assert.Equal(3 * 3.9 * 1.2 * 0.22, services(3).KhoiLuong, 3)
        Dim amounts = main.Data123.Rows.Cast(Of DataGridViewRow).Select(Function(r) If(CStr(r.Cells(5).Value) = "", 0, Double.Parse(CStr(r.Cells(5).Value).Replace(",", "")))).ToList
        Dim start = main.Data123.Rows.Cast(Of DataGridViewRow).ToList.FindIndex(Function(r) CStr(r.Cells(1).Value) = "CƠ ĐIỆN")
        Assert.True(amounts.Skip(start).Sum() < amounts.Sum() / 10)
        main.Close()
    End Sub

    <Fact>
    Sub ProjectSavedAndReopenedGivesTheSameInputsComponentsTableTotalAndTakeOff()
        Dim main = TownHouseTakeOff()
        Dim file = Path.Combine(TempFolder(), "nha pho.est")
        Dim table = main.Data123.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(1).Value)).ToList
        Dim total = main.lbl_tong_cong.Text
        Dim takeOff = main.DKL.Select(Function(x) x.KhoiLuong).ToList
        Dim footing = SYS_LIST_MONG_DON.Single().Ten_md
        Dim axis = main.Liv_X.Items(1).SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(c) c.Text).ToList
        Drive(Sub() Press(main.mnuLuu), ChooseFile(file), Reply(DialogResult.OK))
        ' Another building, worked out.
        main.txt_dai_X.Text = "20000"
        Press(main.btn_tao_truc)
        SYS_LIST_MONG_DON.Clear()
        Press(main.btn_tinh)
        Drive(Sub() Press(main.mnuMo), ChooseFile(file))
        Assert.Equal("10000", main.txt_dai_X.Text)
        Assert.Equal(3, main.Liv_X.Items.Count)
        Assert.Equal(axis, main.Liv_X.Items(1).SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(c) c.Text))
        Assert.Equal(footing, SYS_LIST_MONG_DON.Single().Ten_md)
        Assert.Equal(table, main.Data123.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(1).Value)))
        Assert.Equal(total, main.lbl_tong_cong.Text)
        Assert.Equal(takeOff, main.DKL.Select(Function(x) x.KhoiLuong))
        ' A component file that names another type is refused whole: no list changes and nothing is built.
        Using fs As New FileStream(Path.ChangeExtension(file, ".dat"), FileMode.Create)
            Dim formatter As New Runtime.Serialization.Formatters.Binary.BinaryFormatter()
            formatter.Serialize(fs, New List(Of Mong_Don))
            formatter.Serialize(fs, New Marker())
        End Using
        Drive(Sub() Press(main.mnuMo), ChooseFile(file), Reply(DialogResult.OK))
        Assert.StartsWith("Lỗi: Lỗi mở file", Shown(1))
        Assert.Equal(footing, SYS_LIST_MONG_DON.Single().Ten_md)
        Assert.False(Marker.Built)
        ' A save that cannot write the components or the table says so.
        For Each part In {".dat", ".dgv"}
            Dim blocked = Path.Combine(Path.GetDirectoryName(file), "khong luu" & part & ".est")
            Directory.CreateDirectory(Path.ChangeExtension(blocked, part))
            Drive(Sub() Press(main.mnuLuu), ChooseFile(blocked), Reply(DialogResult.OK))
            Assert.StartsWith("Lỗi: Lỗi lưu file", Shown(1))
        Next
        main.Close()
    End Sub

    ''' <summary>A type of no component, which tells when a file has built it.</summary>
    <Serializable>
    Public Class Marker
        Implements Runtime.Serialization.IDeserializationCallback
        Public Shared Built As Boolean
        Public Sub OnDeserialization(sender As Object) Implements Runtime.Serialization.IDeserializationCallback.OnDeserialization
            Built = True
        End Sub
    End Class

    <Fact>
    Sub NewProjectLoadsTheSampleProject()
        Dim main = OpenMainWindow()
        Press(main.mnuMoi)
        ' The sample holds a component of every kind no input creates, a strip footing among them.
        Assert.NotEmpty(SYS_LIST_MONG_BANG)
        Assert.True(main.DKL(8).KhoiLuong > 0)
        Assert.True(main.DKL(59).KhoiLuong > 0)
        main.Close()
    End Sub

    <Fact>
    Sub ChosenNormBecomesARowOfTheTableAndOfDKL()
        Dim main = TownHouseTakeOff()
        Dim before = main.DKL(93).KhoiLuong
        Dim total = Double.Parse(main.lbl_tong_cong.Text.Split(" "c)(2).Replace(",", ""))
        Dim last = InsertSearchedNorm(main, "thạch cao khung")
        Assert.Equal("AK.64110", last.Cells(0).Value)
        Assert.Equal(before + 1, main.DKL(93).KhoiLuong)
        ' The total beside the table takes the row's amount.
        Assert.Contains((total + Double.Parse(CStr(last.Cells(5).Value).Replace(",", ""))).ToString("#,##0"), main.lbl_tong_cong.Text)
        main.Close()
    End Sub

    <Fact>
    Sub EstimateWindowFromTheMenuPricesTheTakeOff()
        Dim main = TownHouseTakeOff()
        Press(main.mnuDuToan)
        Dim frm = Application.OpenForms.OfType(Of DuToanFrm).Single()
        Dim priced = Member(Of DataGridView)(frm, "dgvDonGia").Rows.Cast(Of DataGridViewRow).Select(Function(r) CType(r.DataBoundItem, DinhMuc)).ToList
        Assert.Equal(main.DKL.Where(Function(x) x.KhoiLuong > 0.00001).Select(Function(x) x.MaHieu), priced.Select(Function(x) x.MaHieu))
        Assert.All(priced, Sub(x) Assert.True(x.DonGia > 0 AndAlso Math.Abs(x.ThanhTien - x.DonGia * x.KhoiLuong) < 0.01))
        frm.Close()
        main.Close()
    End Sub

    <Fact>
    Sub AIWindowReadsTheTableAsCsvAndHidesOnClose()
        Dim main = TownHouseTakeOff()
        Press(main.mnuAI)
        Dim chat = Application.OpenForms.OfType(Of FrmAIChat).Single()
        Dim csv = New AI_Assistant().Data123ToCSV(main.Data123)
        Assert.Contains("AB.25112", csv)
        ' The assistant's key is left empty, so it answers that none is set.
        Assert.StartsWith("⚠️ Chưa cài đặt API Key", New AI_Assistant().AskAI("Tổng chi phí?", csv))
        chat.Close()
        Assert.False(chat.IsDisposed)
        Press(main.mnuAI)
        Assert.Same(chat, Application.OpenForms.OfType(Of FrmAIChat).Single())
        main.Close()
    End Sub
End Class
