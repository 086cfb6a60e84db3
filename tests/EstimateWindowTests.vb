Imports Estimate.DuToan

''' <summary>The estimate window and the norm windows, each test on the shipped norms and prices.</summary>
Public Class EstimateWindowTests
    Implements IDisposable

    ''' <summary>
    ''' Each test starts from the sample files reset for every file type, so norms, prices or rates
    ''' saved by one test do not reach the next.
    ''' </summary>
    Public Sub New()
        UseStandIns()
        Files.ResetSampleFile(LoaiFile.All)
    End Sub

    ''' <summary>
    ''' Windows are closed before the files are reset, so forms left open by a failed assertion
    ''' cannot write over the restored files afterwards.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        CloseWindows()
        Files.ResetSampleFile(LoaiFile.All)
    End Sub

    ''' <summary>
    ''' The window is shown, not just constructed, because the grids and totals that the tests read
    ''' are filled once the form is shown.
    ''' </summary>
    Private Shared Function OpenEstimate() As DuToanFrm
        Dim frm As New DuToanFrm
        frm.Show()
        Return frm
    End Function

    ''' <summary>
    ''' Member reads the form's private norm list by name, so assertions see the list object the
    ''' window edits rather than a fresh load from file.
    ''' </summary>
    Private Shared Function Norms(frm As DuToanFrm) As List(Of DinhMuc)
        Return Member(Of List(Of DinhMuc))(frm, "DMS")
    End Function

    ''' <summary>
    ''' Each price row is a DinhMuc whose MaHieu matches a resource code and whose GiaThang is the
    ''' monthly price used in pricing.
    ''' </summary>
    Private Shared Function Prices(frm As DuToanFrm) As List(Of DinhMuc)
        Return Member(Of List(Of DinhMuc))(frm, "DGT")
    End Function

    <Fact>
    Sub EstimatePricesTheDemoQuantitiesAndKeepsItsRates()
        Dim frm = OpenEstimate()
        ' The rates are general costs 5, profit 6 and VAT 10 percent, matching the multipliers
        ' 1.05, 1.06 and 1.1 in the unit price asserted below.
        Member(Of TextBox)(frm, "cpGT").Text = "5"
        Member(Of TextBox)(frm, "cpLN").Text = "6"
        Member(Of TextBox)(frm, "cpVAT").Text = "10"
        frm.txt_ten_cong_trinh.Text = "Nhà thử"
        ' With no take-off each norm gets a quantity of 1 and is priced from its resources.
        Dim rows = Member(Of DataGridView)(frm, "dgvDonGia").Rows.Cast(Of DataGridViewRow).Select(Function(r) CType(r.DataBoundItem, DinhMuc)).ToList
        Assert.Equal(Norms(frm).Count, rows.Count)
        Dim first = Norms(frm)(0)
        ' The direct cost of the first norm is each resource's DM × HeSo × the monthly price found
        ' by code, so a resource with DM 2, HeSo 1 and price 1,000 adds 2,000. First makes the
        ' test fail if a resource code has no price row.
        Dim direct = first.VLNCM.Sum(Function(x) x.DM * x.HeSo * Prices(frm).First(Function(p) p.MaHieu = x.MaHieu).GiaThang)
        ' The three rates compound: 1.05 × 1.06 × 1.1 = 1.22463 times the direct cost, compared to
        ' two decimal places.
        Assert.Equal(direct * 1.05 * 1.06 * 1.1, rows(0).DonGia, 2)
        ' The other costs compound on the materials, labour and machines totals.
        Dim base = {"lbTongVatLieu", "lbTongNhanCong", "lbTongCaMay"}.Sum(Function(n) Double.Parse(Member(Of Label)(frm, n).Text.Replace(",", "")))
        ' GTLNVAT rows are general costs, profit and VAT, each built on the one before. With a
        ' base of 100 they are 5, 6.3 and 11.13.
        Assert.Equal(0.05 * base, DinhMuc.GTLNVAT(0).ThanhTien, 2)
        Assert.Equal(0.06 * 1.05 * base, DinhMuc.GTLNVAT(1).ThanhTien, 2)
        Assert.Equal(0.1 * 1.06 * 1.05 * base, DinhMuc.GTLNVAT(2).ThanhTien, 2)
        frm.Close()
        ' A second window must show the rates and project name typed into the first, so they
        ' survive the close.
        frm = OpenEstimate()
        Assert.Equal("5", Member(Of TextBox)(frm, "cpGT").Text)
        Assert.Equal("Nhà thử", frm.txt_ten_cong_trinh.Text)
        ' Rates of 10, 12 and 10 and an empty project name are put back before the second close,
        ' so the values this test typed are not what the window keeps.
        Member(Of TextBox)(frm, "cpGT").Text = "10.0"
        Member(Of TextBox)(frm, "cpLN").Text = "12.0"
        Member(Of TextBox)(frm, "cpVAT").Text = "10.0"
        frm.txt_ten_cong_trinh.Text = ""
        frm.Close()
    End Sub

    <Fact>
    Sub NormResourcesAreAddedRemovedAndFilledFromPrices()
        Dim frm = OpenEstimate()
        Dim dgvDMS = Member(Of DataGridView)(frm, "dgvDMS")
        ' Making row 3 current in the norm grid fills the materials grid with that norm's
        ' resources. The comparison sorts both lists of codes, so their order does not matter, and
        ' it skips the grid's new-row placeholder, which has no bound item.
        dgvDMS.CurrentCell = dgvDMS.Rows(3).Cells(0)
        Dim norm = Norms(frm)(3)
        Dim materials = Member(Of DataGridView)(frm, "dgvDMVL")
        Assert.Equal(norm.VLNCM.Where(Function(x) x.LoaiDinhMuc = LoaiDinhMuc.VL).Select(Function(x) x.MaHieu).OrderBy(Function(x) x),
                     materials.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).Select(Function(r) CType(r.DataBoundItem, DinhMuc).MaHieu).OrderBy(Function(x) x))
        Dim count = norm.VLNCM.Count
        materials.CurrentCell = materials.Rows(0).Cells(1)
        Press(Member(Of Button)(frm, "bAddVL"))
        ' Add appends to the VLNCM list of the norm selected in dgvDMS, which is the list counted
        ' here.
        Assert.Equal(count + 1, norm.VLNCM.Count)
        ' Picking a code in the combo cell fills the row's name and unit from the prices.
        materials.CurrentCell = materials.Rows(1).Cells("cl_DM_VL_MH")
        materials.CurrentCell.Value = "V002"
        Dim picked = CType(materials.Rows(1).DataBoundItem, DinhMuc)
        Assert.Equal("Cát vàng", picked.TenCongViec)
        Assert.Equal("m3", picked.DonVi)
        materials.CurrentCell = materials.Rows(1).Cells(0)
        ' Drive presses Remove and answers the confirmation with Yes, so the added row goes and
        ' the count returns to where it started.
        Drive(Sub() Press(Member(Of Button)(frm, "bRemoveVL")), Reply(DialogResult.Yes))
        Assert.Equal(count, norm.VLNCM.Count)
        Dim machines = Member(Of DataGridView)(frm, "dgvDMM")
        ' Machines live in the same VLNCM list as materials, so adding one raises the same count.
        Press(Member(Of Button)(frm, "bAddM"))
        Assert.Equal(count + 1, norm.VLNCM.Count)
        machines.CurrentCell = machines.Rows(0).Cells(0)
        ' Answering No keeps the machine, so the count stays one above the start.
        Drive(Sub() Press(Member(Of Button)(frm, "bRemoveM")), Reply(DialogResult.No))
        Assert.Equal(count + 1, norm.VLNCM.Count)
        ' With no norm chosen the buttons do nothing.
        dgvDMS.CurrentCell = Nothing
        For Each b In {"bAddVL", "bRemoveVL", "bAddM", "bRemoveM"}
            Press(Member(Of Button)(frm, b))
        Next
        ' The machine added earlier is still the only change left.
        Assert.Equal(count + 1, norm.VLNCM.Count)
        frm.Close()
    End Sub

    <Fact>
    Sub EveryGridAndTotalIsInsideItsTab()
        Dim frm = OpenEstimate()
        ' Each tab is selected and messages are pumped so the page is laid out before its
        ' controls' bounds are read.
        For Each page As TabPage In frm.tbMain.TabPages
            frm.tbMain.SelectedTab = page
            Application.DoEvents()
            ' The failure message names the tab, the control's text and its bounds, so the control
            ' that spills over its tab can be found.
            Assert.All(page.Controls.Cast(Of Control), Sub(c) Assert.True(page.ClientRectangle.Contains(c.Bounds), page.Text & ": " & c.Text & " " & c.Bounds.ToString))
        Next
        frm.Close()
    End Sub

    <Fact>
    Sub TakeOffKeepsItsNormsWhateverNormsAreAddedOrRemoved()
        Dim main = MainWindowTests.TownHouseTakeOff()
        ' The snapshot joins each row's cell values with "|", so any changed cell, added row or
        ' reordered row changes the list.
        Dim table = Function() main.Data123.Rows.Cast(Of DataGridViewRow).Select(Function(r) String.Join("|", r.Cells.Cast(Of DataGridViewCell).Select(Function(c) c.Value))).ToList
        Dim before = table()
        Dim total = main.lbl_tong_cong.Text
        Press(main.mnuDuToan)
        ' Single fails unless the menu opened exactly one estimate window.
        Dim frm = Application.OpenForms.OfType(Of DuToanFrm).Single()
        Dim dgvDMS = Member(Of DataGridView)(frm, "dgvDMS")
        ' A copy of the last norm, past the end of the take-off, one of a norm in the middle, and a shipped norm removed.
        dgvDMS.CurrentCell = dgvDMS.Rows(dgvDMS.Rows.Count - 1).Cells(0)
        Press(frm.bAddDM)
        dgvDMS.CurrentCell = dgvDMS.Rows(50).Cells(0)
        Press(frm.bAddDM)
        dgvDMS.CurrentCell = dgvDMS.Rows(10).Cells(0)
        Drive(Sub() Press(frm.bRemoveDM), Reply(DialogResult.Yes))
        ' Saving writes the edited norms to file before btn_tinh recalculates the take-off from
        ' them.
        Press(Member(Of Button)(frm, "bSaveDM"))
        frm.Close()
        Press(main.btn_tinh)
        ' Every row and the grand total must equal the snapshot taken before the norms were added
        ' and removed.
        Assert.Equal(before, table())
        Assert.Equal(total, main.lbl_tong_cong.Text)
        main.Close()
    End Sub

    <Fact>
    Sub SearchedNormIsPricedAsShippedOrFromItsResourcesAfterNormsAreAdded()
        Dim main = MainWindowTests.TownHouseTakeOff()
        ' insert adds the searched code to the take-off and parses the unit price in cell 4 after
        ' stripping thousands commas.
        Dim insert = Function(code As String) Double.Parse(CStr(MainWindowTests.InsertSearchedNorm(main, code).Cells(4).Value).Replace(",", ""))
        Dim shipped = insert("AK.12223")
        Press(main.mnuDuToan)
        Dim frm = Application.OpenForms.OfType(Of DuToanFrm).Single()
        Member(Of DataGridView)(frm, "dgvDMS").CurrentCell = Member(Of DataGridView)(frm, "dgvDMS").Rows(0).Cells(0)
        ' Copying row 0 (AB.25112) and saving adds AB.25113 to the file, and the shipped norm's
        ' price must not move.
        Press(frm.bAddDM)
        Press(Member(Of Button)(frm, "bSaveDM"))
        frm.Close()
        Assert.Equal(shipped, insert("AK.12223"))
        ' AB.25113, the copy of AB.25112, has no Gia row: Σ DM × HeSo × monthly price.
        Dim dgt = TaiFileDinhMuc.TaiFileGiaThang()
        ' Index 1 of the reloaded norms is the saved copy. A resource with no price row adds 0
        ' through FirstOrDefault.
        Dim own = TaiFileDinhMuc.TaiFile()(1).VLNCM.Sum(Function(x) x.DM * x.HeSo * dgt.Where(Function(p) p.MaHieu = x.MaHieu).Select(Function(p) p.GiaThang).FirstOrDefault())
        ' Math.Round gives the whole number the table shows, e.g. 1,234.6 becomes 1,235.
        Assert.Equal(Math.Round(own), insert("AB.25113"))
        main.Close()
    End Sub

    <Fact>
    Sub NormsAreAddedRemovedSavedAndReset()
        Dim frm = OpenEstimate()
        Dim dgvDMS = Member(Of DataGridView)(frm, "dgvDMS")
        Dim count = Norms(frm).Count
        dgvDMS.CurrentCell = dgvDMS.Rows(0).Cells(0)
        Press(frm.bAddDM)
        ' The copy of AB.25112 gets the next free code and sits after it.
        Assert.Equal(count + 1, Norms(frm).Count)
        Assert.Equal("AB.25113", Norms(frm)(1).MaHieu)
        ' After saving, a fresh load from file has the copy at index 1, right after its source.
        Press(Member(Of Button)(frm, "bSaveDM"))
        Assert.Equal("AB.25113", TaiFileDinhMuc.TaiFile()(1).MaHieu)
        dgvDMS.CurrentCell = dgvDMS.Rows(1).Cells(0)
        ' Removing row 1, the copy, with Yes brings the window back to its starting count.
        Drive(Sub() Press(frm.bRemoveDM), Reply(DialogResult.Yes))
        Assert.Equal(count, Norms(frm).Count)
        ' Reset restores the shipped norms both in the file and in the window, so index 1 is
        ' AB.11312 again.
        Press(Member(Of Button)(frm, "bResetDM"))
        Assert.Equal(count, TaiFileDinhMuc.TaiFile().Count)
        Assert.Equal("AB.11312", Norms(frm)(1).MaHieu)
        frm.Close()
    End Sub

    <Fact>
    Sub PricesAreAddedRemovedSavedAndReset()
        Dim frm = OpenEstimate()
        Dim grid = Member(Of DataGridView)(frm, "dgvGiaThang")
        Dim count = Prices(frm).Count
        ' Row 8 is V009, the price row copied.
        grid.CurrentCell = grid.Rows(8).Cells(0)
        Press(Member(Of Button)(frm, "bAddGT"))
        ' V009 copied takes the first code after it that is free: V046.
        Assert.Equal(count + 1, Prices(frm).Count)
        Assert.Equal("V046", Prices(frm)(9).MaHieu)
        grid.CurrentCell = grid.Rows(9).Cells(0)
        ' Cancel on the confirmation keeps the row, like No.
        Drive(Sub() Press(Member(Of Button)(frm, "bRemoveGT")), Reply(DialogResult.Cancel))
        Assert.Equal(count + 1, Prices(frm).Count)
        ' Saving writes the extra price, so a fresh load from file also counts one more.
        Press(Member(Of Button)(frm, "bSaveGT"))
        Assert.Equal(count + 1, TaiFileDinhMuc.TaiFileGiaThang().Count)
        grid.CurrentCell = grid.Rows(9).Cells(0)
        Drive(Sub() Press(Member(Of Button)(frm, "bRemoveGT")), Reply(DialogResult.Yes))
        Assert.Equal(count, Prices(frm).Count)
        ' Reset puts the shipped price file back to its starting count.
        Press(Member(Of Button)(frm, "bResetGT"))
        Assert.Equal(count, TaiFileDinhMuc.TaiFileGiaThang().Count)
        frm.Close()
    End Sub

    <Fact>
    Sub CopyButtonsAskForALicenceAndCopyBehindIt()
        ' With the file at Path_File_Store gone, the copy button opens Dang_ky_online instead of
        ' copying, as the next assertion checks.
        If File.Exists(Path_File_Store) Then File.Delete(Path_File_Store)
        Dim frm = OpenEstimate()
        Press(frm.btn_copy_excel_vatlieu)
        Assert.Contains(Application.OpenForms.Cast(Of Form), Function(f) TypeOf f Is Dang_ky_online)
        Dim grid = Member(Of DataGridView)(frm, "dgvVatLieu")
        ' copy_excel_est is called directly on dgvVatLieu, with OK answering its message box. The
        ' clipboard then holds columns separated by tabs, starting with MaHieu and TenCongViec.
        Drive(Sub() copy_excel_est(grid), Reply(DialogResult.OK))
        Dim firstRow = CType(grid.Rows(0).DataBoundItem, DinhMuc)
        Assert.Contains(firstRow.MaHieu & vbTab & firstRow.TenCongViec, Clipboard.GetText())
        frm.Close()
    End Sub

    <Fact>
    Sub NormSearchFiltersByCodeOrNameAndHandsTheChoiceBack()
        Dim dms = TaiFileDinhMuc.TaiFile()
        ' Assert.Same later requires the search window to hand back an object from this very list.
        Using frm As New FrmTimMaHieu(dms)
            Drive(Sub() frm.ShowDialog(),
                  Sub(f)
                      Dim search = Member(Of TextBox)(f, "txtSearch")
                      Dim grid = Member(Of DataGridView)(f, "dgvResult")
                      ' The lowercase "af.112" still keeps only codes containing AF.112 (cell 1),
                      ' so matching ignores case.
                      search.Text = "af.112"
                      Assert.All(grid.Rows.Cast(Of DataGridViewRow), Sub(r) Assert.Contains("AF.112", CStr(r.Cells(1).Value)))
                      ' A search on the work name leaves exactly one row, AK.12223.
                      search.Text = "lợp ngói"
                      Assert.Equal("AK.12223", grid.Rows.Cast(Of DataGridViewRow).Single().Cells(1).Value)
                      grid.CurrentCell = grid.Rows(0).Cells(0)
                      ' OnKeyDown is protected, so it is called through reflection to send Enter
                      ' to the grid, which closes the dialog with OK and sets SelectedDinhMuc.
                      grid.GetType().GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(grid, {New KeyEventArgs(Keys.Enter)})
                  End Sub)
            Assert.Equal(DialogResult.OK, frm.DialogResult)
            Assert.Same(dms.Single(Function(x) x.MaHieu = "AK.12223"), frm.SelectedDinhMuc)
        End Using
    End Sub

    <Fact>
    Sub CustomNormIsPickedEditedPricedAndHandedBack()
        Dim dgt = TaiFileDinhMuc.TaiFileGiaThang()
        Dim dms = TaiFileDinhMuc.TaiFile()
        ' The window receives the prices, the norms and the rates 5, 6 and 10 percent that its
        ' after-overheads price uses.
        Using frm As New FrmThemMaHieuTuyChinh(dgt, dms, 5, 6, 10)
            Drive(Sub() frm.ShowDialog(),
                  Sub(f)
                      ' Selecting item 104 of lbDMS loads AK.12223 into the editor.
                      Member(Of ListBox)(f, "lbDMS").SelectedIndex = 104
                      Assert.Equal("AK.12223", Member(Of TextBox)(f, "txtMaHieu").Text)
                      ' A typed code fills the row from the prices; the prices before and after
                      ' the overheads follow.
                      Dim vl = Member(Of DataGridView)(f, "dgvVL")
                      ' dgvVL is bound to a BindingList of VLNCMItem, so a code typed into
                      ' colMaHieu is looked up in the prices and the item's name is filled.
                      Dim items = CType(vl.DataSource, ComponentModel.BindingList(Of VLNCMItem))
                      vl.Rows(0).Cells("colMaHieu").Value = "V034"
                      Assert.Equal("Đá granite tự nhiên", items(0).TenCongViec)
                      ' The direct cost adds DinhMucValue × HeSo × GiaThang over the materials,
                      ' labour and machine lists. The label shows it times 1.22463, formatted with
                      ' group separators and no decimals.
                      Dim direct = {"dsVL", "dsNC", "dsMAY"}.Sum(Function(n) Member(Of ComponentModel.BindingList(Of VLNCMItem))(f, n).Sum(Function(x) x.DinhMucValue * x.HeSo * x.GiaThang))
                      Assert.Equal("Đơn giá sau GT/LN/VAT: " & (direct * 1.05 * 1.06 * 1.1).ToString("#,###"), Member(Of Label)(f, "lblDonGiaSau").Text)
                      Member(Of TextBox)(f, "txtMaHieu").Text = "TC.001"
                      ' After the code is renamed to TC.001, the button whose text contains "Cập
                      ' nhật" closes the dialog, setting InsertToTable and ResultDinhMuc with V034
                      ' as a material.
                      Press(AllControls(f).OfType(Of Button).First(Function(b) b.Text.Contains("Cập nhật")))
                  End Sub)
            Assert.True(frm.InsertToTable)
            Assert.Equal("TC.001", frm.ResultDinhMuc.MaHieu)
            Assert.Contains(frm.ResultDinhMuc.VLNCM, Function(x) x.MaHieu = "V034" AndAlso x.LoaiDinhMuc = LoaiDinhMuc.VL)
        End Using
    End Sub

    <Fact>
    Sub CustomNormsAreDeletedFromTheNormsAndReset()
        Dim dms = TaiFileDinhMuc.TaiFile()
        ' The rates passed are 10, 12 and 10 percent.
        Using frm As New FrmThemMaHieuTuyChinh(TaiFileDinhMuc.TaiFileGiaThang(), dms, 10, 12, 10)
            Drive(Sub() frm.ShowDialog(),
                  Sub(f)
                      ' Item 0 is AB.25112. Delete is confirmed with Yes, the notice is closed
                      ' with OK, and then the dialog is cancelled so ShowDialog returns.
                      Member(Of ListBox)(f, "lbDMS").SelectedIndex = 0
                      Press(Member(Of Button)(f, "btnXoaDMS"))
                  End Sub,
                  Reply(DialogResult.Yes), Reply(DialogResult.OK),
                  Sub(f) f.DialogResult = DialogResult.Cancel)
            Assert.Equal("AB.25112", frm.DeletedMaHieu)
            ' The equal counts mean the list handed in lost the norm too, since the file now
            ' starts at AB.11312.
            Assert.Equal(dms.Count, TaiFileDinhMuc.TaiFile().Count)
            Assert.Equal("AB.11312", TaiFileDinhMuc.TaiFile()(0).MaHieu)
            ' The same form is shown again. Reset is confirmed, the notice is closed, and then the
            ' dialog is cancelled.
            Drive(Sub() frm.ShowDialog(),
                  Sub(f) Press(Member(Of Button)(f, "btnResetDMS")),
                  Reply(DialogResult.Yes), Reply(DialogResult.OK),
                  Sub(f) f.DialogResult = DialogResult.Cancel)
            Assert.True(frm.ResetRequested)
            ' ResetRequested is set and the file starts with AB.25112 again.
            Assert.Equal("AB.25112", TaiFileDinhMuc.TaiFile()(0).MaHieu)
        End Using
    End Sub
End Class
