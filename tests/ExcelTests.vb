Imports Estimate.DuToan
Imports Excel = Microsoft.Office.Interop.Excel

''' <summary>
''' The Excel jobs, through the Excel stand-in, each on the shipped workbooks and data, with what
''' Excel would show saved under a fresh folder.
''' </summary>
Public Class ExcelTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit creates a new instance for each test, so each test gets its own output folder and
    ''' never reads another test's exports.
    ''' </summary>
    Private ReadOnly _shown As String = TempFolder()

    Public Sub New()
        UseStandIns()
        ' The shipped Data.esp and SampleFile.xlsx are taken from src, four levels above the test
        ' assembly, and copied over excelFilePath and excelFilePath_Full. The True overwrites
        ' edits left by earlier tests.
        Dim source = Path.Combine(Files.AssemblyDirectory, "..", "..", "..", "..", "src")
        File.Copy(Path.Combine(source, "Data", "Data.esp"), excelFilePath, True)
        File.Copy(Path.Combine(source, "SampleFile.xlsx"), excelFilePath_Full, True)
        Files.ResetSampleFile(LoaiFile.All)
        ' The process-wide variable points the exports at this test's folder, so it must be set
        ' again for each test.
        Environment.SetEnvironmentVariable("EXCEL_OUTPUT_DIR", _shown)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        CloseWindows()
        Files.ResetSampleFile(LoaiFile.All)
    End Sub

    Private Shared Function Open(file As String) As Excel.Workbook
        ' Each call opens the file in a new Excel.Application. Cells are read late-bound through
        ' Value.
        Return New Excel.Application().Workbooks.Open(file)
    End Function

    Private Shared Function Grid(dgv As DataGridView) As List(Of Object())
        ' Gives one array of cell values per grid row, indexed as (row)(column).
        Return dgv.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells.Cast(Of DataGridViewCell).Select(Function(c) c.Value).ToArray).ToList
    End Function

    ''' <summary>Runs the estimate window's export, as its buttons do once the checks are passed.</summary>
    Private Shared Sub Export(frm As DuToanFrm, type As LoaiFile)
        ' ExportType is private and is set through reflection.
        frm.GetType().GetField("ExportType", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(frm, type)
        ' Xuat_excel starts bgWorker. The loop pumps messages until the worker finishes, so
        ' progress and completion handlers run on this thread, and the last DoEvents handles
        ' anything they posted.
        frm.Xuat_excel()
        Do While frm.bgWorker.IsBusy
            Application.DoEvents()
        Loop
        Application.DoEvents()
    End Sub

    <Fact>
    Sub DetailedEstimateExportHoldsTheUnitPricesAndTheTotal()
        Dim frm As New DuToanFrm
        frm.Show()
        frm.txt_ten_cong_trinh.Text = "Nhà thử"
        Dim progress As New List(Of Integer)
        AddHandler frm.bgWorker.ProgressChanged, Sub(s, e) progress.Add(e.ProgressPercentage)
        Export(frm, LoaiFile.All)
        Assert.False(frm.Progress.Visible)
        ' Progress must never go backwards: the list must equal its own sorted copy.
        Assert.Equal(progress.OrderBy(Function(p) p), progress)
        Dim wb = Open(Path.Combine(_shown, "ESPro1.xlsx"))
        Dim dkl = Member(Of List(Of DinhMuc))(frm, "DKL")
        ' A2 holds the project name behind "CÔNG TRÌNH: ", and the first take-off norm is on row
        ' 6, with its code in column 2 and its unit price in column 9.
        Dim detail As Excel.Worksheet = wb.Sheets("1.Đơn giá chi tiết")
        Assert.Equal("CÔNG TRÌNH: Nhà thử", detail.Cells(2, 1).Value)
        Assert.Equal(dkl(0).MaHieu, detail.Cells(6, 2).Value)
        Assert.Equal(dkl(0).DonGia, CDbl(detail.Cells(6, 9).Value), 2)
        ' The cost summary adds materials, labour, machines and the overheads up to the estimate's total.
        Dim summary As Excel.Worksheet = wb.Sheets("6.Tổng hợp chi phí")
        ' D10 must equal the sum of ThanhTien to whole units.
        Assert.Equal(dkl.Sum(Function(x) x.ThanhTien), CDbl(summary.Cells(10, 4).Value), 0)
        Assert.Equal("Bằng chữ: " & NumberToText(summary.Cells(10, 4).Value, True), summary.Cells(11, 1).Value)
        ' The cost sheet's total, in its last column, in words.
        Dim byCost As Excel.Worksheet = wb.Sheets("Giá theo chi phí")
        ' Data rows start at row 6, one for each norm with a quantity above 0.00001, so the total
        ' sits at 6 + count. With 40 such norms, the total is on row 46 and the words on row 47.
        Dim total = 6 + dkl.Where(Function(x) x.KhoiLuong > 0.00001).Count
        Assert.Equal("Bằng chữ: " & NumberToText(byCost.Cells(total, 9).Value, True), byCost.Cells(total + 1, 1).Value)
        Dim labour As Excel.Worksheet = wb.Sheets("3.Tổng hợp nhân công")
        Assert.Equal("NC", labour.Cells(6, 2).Value)
        ' Row 6 is labour, code NC, and its column 7 must equal column 5 times 320000.
        Assert.Equal(CDbl(labour.Cells(6, 5).Value) * 320000, CDbl(labour.Cells(6, 7).Value), 2)
        frm.Close()
    End Sub

    <Fact>
    Sub NormsAndPricesExportedAndImportedComeBackTheSame()
        Dim frm As New DuToanFrm
        frm.Show()
        ' The fingerprint joins each norm's code and unit with every resource's code, DM and HeSo.
        Dim norms = Function() String.Join("|", Member(Of List(Of DinhMuc))(frm, "DMS").Select(Function(x) x.MaHieu & x.DonVi & String.Join(";", x.VLNCM.Select(Function(r) r.MaHieu & r.DM & r.HeSo))))
        Dim before = norms()
        Export(frm, LoaiFile.DinhMuc)
        Dim exported = Path.Combine(_shown, "ESPro.DMGT1.xlsx")
        ' The exported DinhMuc sheet must not be hidden.
        Assert.False(Open(exported).Sheets("DinhMuc").Visible = Excel.XlSheetVisibility.xlSheetHidden)
        ' Emptying DinhMuc.txt in the assembly's Data folder means the norms compared next can
        ' only come from the import.
        File.WriteAllText(Path.Combine(Files.AssemblyDirectory, "Data", "DinhMuc.txt"), "")
        Drive(Sub() Press(Member(Of Button)(frm, "bImport")), ChooseFile(exported))
        Assert.Equal(before, norms())
        Dim prices = Member(Of List(Of DinhMuc))(frm, "DGT").ToDictionary(Function(x) x.MaHieu, Function(x) x.GiaThang)
        ' Prices are exported under the same file name and imported back. Each code must keep its
        ' GiaThang.
        Export(frm, LoaiFile.GiaThangMau)
        Drive(Sub() Press(Member(Of Button)(frm, "bImportGT")), ChooseFile(Path.Combine(_shown, "ESPro.DMGT1.xlsx")))
        Assert.All(prices, Sub(p) Assert.Equal(p.Value, Member(Of List(Of DinhMuc))(frm, "DGT").First(Function(x) x.MaHieu = p.Key).GiaThang))
        frm.Close()
    End Sub

    <Fact>
    Sub PricesAndRatesSavedInTheImportWindowPriceTheTakeOffAndShowInTheExports()
        Dim main = MainWindowTests.TownHouseTakeOff()
        ' Reads the unit price of the row for AF.12213, the column concrete, from cell 4 with
        ' commas stripped.
        Dim concrete = Function() Double.Parse(CStr(main.Data123.Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells(0).Value) = "AF.12213").Cells(4).Value).Replace(",", ""))
        Dim before = concrete()
        Drive(Sub() Global.Estimate.My.MyProject.Forms.Import_VL_NC_VAT.ShowDialog(),
              Use(Of Import_VL_NC_VAT)(Sub(f)
                                          ' Row 1 of DataVL is cement, and ud_cp_dan_tiep shows
                                          ' the saved rate 6.5.
                                          Assert.Equal("Xi măng PCB40", f.DataVL.Rows(1).Cells(1).Value)
                                          Assert.Equal("6.5", f.ud_cp_dan_tiep.Text)
                                          ' A price that is no number is not saved, and the window stays.
                                          f.DataVL.Rows(1).Cells(3).Value = "hai nghìn"
                                          Press(f.btnSave)
                                          Assert.True(f.Visible)
                                          ' With a price of 2000, the save below can go through.
                                          f.DataVL.Rows(1).Cells(3).Value = 2000
                                          ' A rate typed where a comma marks decimals.
                                          Dim culture = Threading.Thread.CurrentThread.CurrentCulture
                                          ' vi-VN uses a comma as its decimal mark, so
                                          ' 7.5.ToString() gives "7,5". It is saved as 0.075 and
                                          ' the window closes with OK.
                                          Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("vi-VN")
                                          f.ud_cp_dan_tiep.Text = 7.5.ToString()
                                          Press(f.btnSave)
                                          Threading.Thread.CurrentThread.CurrentCulture = culture
                                      End Sub), Reply(DialogResult.OK))
        Dim inputs As Excel.Worksheet = Open(excelFilePath).Sheets("In_VL_NC")
        ' In the In_VL_NC sheet, E6 holds the cement price and E30 holds the rate as a fraction.
        Assert.Equal(2000.0, inputs.Cells(6, 5).Value)
        Assert.Equal(0.075, CDbl(inputs.Cells(30, 5).Value), 6)
        ' The column concrete's 425.4 kg of cement at 350 more a kg.
        Press(main.btn_tinh)
        ' 425.4 × 350 = 148,890 is added exactly to the concrete's earlier unit price.
        Assert.Equal(before + 425.4 * 350, concrete())
        Drive(Sub() Global.Estimate.My.MyProject.Forms.Export_Khac.ShowDialog(),
              Use(Of Export_Khac)(Sub(f) Assert.Equal(0.075, CDbl(Grid(f.EX_DataVL)(1)(3)), 6)))
        main.Close()
    End Sub

    <Fact>
    Sub SummaryWindowsShowTheTakeOffsResources()
        Dim main = MainWindowTests.TownHouseTakeOff()
        ' Over the take-off, each norm's quantity × the resource's DM × HeSo.
        Dim need = Function(code As String) main.DKL.Sum(Function(d) d.KhoiLuong * d.VLNCM.Where(Function(r) r.MaHieu = code).Sum(Function(r) r.DM * r.HeSo))
        Drive(Sub() Global.Estimate.My.MyProject.Forms.Export_VL.ShowDialog(),
              Use(Of Export_VL)(Sub(f)
                                   ' In Export_VL, row 1 is cement: column 4 is its quantity,
                                   ' column 3 its price and column 5 their product.
                                   Dim cement = Grid(f.EX_DataVL)(1)
                                   Assert.Equal("Xi măng PCB40", cement(1))
                                   Assert.Equal(need("V001"), CDbl(cement(4)), 3)
                                   Assert.Equal(CDbl(cement(3)) * CDbl(cement(4)), CDbl(cement(5)), 2)
                               End Sub))
        Drive(Sub() Global.Estimate.My.MyProject.Forms.Export_NC.ShowDialog(),
              Use(Of Export_NC)(Sub(f) Assert.Equal(need("NC"), CDbl(Grid(Member(Of DataGridView)(f, "EX_DataVL"))(1)(4)), 3)))
        main.Close()
    End Sub

    <Fact>
    Sub SummaryWindowCopiesAndExportsItsRowsIntoTheSampleWorkbook()
        Dim target = Path.Combine(_shown, "vat lieu.xlsx")
        ' The template's bytes are kept to prove the export writes only to the chosen file.
        Dim template = File.ReadAllBytes(excelFilePath_Full)
        Drive(Sub() Global.Estimate.My.MyProject.Forms.Export_VL.ShowDialog(),
              Sub(f)
                  ' Copy is answered with OK, then Btn_Xuat_excel is given the target file, and
                  ' then the window is closed.
                  Press(Member(Of Button)(f, "btnCopy"))
              End Sub,
              Reply(DialogResult.OK),
              Sub(f) Press(Member(Of Button)(f, "Btn_Xuat_excel")),
              ChooseFile(target),
              Sub(f) f.Close())
        Assert.Contains("Xi măng PCB40", Clipboard.GetText())
        ' The rows go into the sample workbook's third sheet from row 4, saved under the chosen name.
        Dim sheet As Excel.Worksheet = Open(target).Sheets(3)
        ' Grid row 0 lands on sheet row 4, so cement, grid row 1, is on row 5, column 2.
        Assert.Equal("Xi măng PCB40", sheet.Cells(5, 2).Value)
        Assert.Equal(template, File.ReadAllBytes(excelFilePath_Full))
    End Sub

    <Fact>
    Sub ProjectDetailsAreShownAndSaved()
        Drive(Sub() Global.Estimate.My.MyProject.Forms.Import_thongtincongtrinh.ShowDialog(),
              Use(Of Import_thongtincongtrinh)(Sub(f)
                                                   ' The name shown comes from the sample workbook, and
                                                   ' saving writes it to C5 of "Thông tin công trình".
                                                   Assert.Equal("Nhà ở gia đình 2 tầng", f.txt_ten_cong_trinh.Text)
                                                   f.txt_ten_cong_trinh.Text = "Nhà phố 3 tầng"
                                                   Press(f.btnSave)
                                               End Sub))
        Assert.Equal("Nhà phố 3 tầng", Open(excelFilePath_Full).Sheets("Thông tin công trình").Cells(5, 3).Value)
    End Sub

    <Fact>
    Sub UnitPriceSavedInTheTotalsWindowPricesTheTakeOff()
        Drive(Sub() Global.Estimate.My.MyProject.Forms.Import_Gia_Tong_Hop.ShowDialog(),
              Use(Of Import_Gia_Tong_Hop)(Sub(f)
                                              Assert.Equal(119, f.DataTONG_HOP.Rows.Count)
                                              ' Sorted by work item, each row still goes back to its own sheet row.
                                              Dim first = f.DataTONG_HOP.Rows(0)
                                              f.DataTONG_HOP.Sort(f.DataTONG_HOP.Columns(1), ComponentModel.ListSortDirection.Descending)
                                              first.Cells(3).Value = 12345
                                              Press(f.btnSave)
                                          End Sub))
        ' The take-off opened after saving shows AB.25112 at 12,345, so the edited row was saved
        ' to its own sheet row despite the sort.
        Dim main = MainWindowTests.TownHouseTakeOff()
        Dim row = main.Data123.Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells(0).Value) = "AB.25112")
        Assert.Equal("12,345", row.Cells(4).Value)
        main.Close()
    End Sub

    <Fact>
    Sub TableGoesToExcelAndComesBack()
        Dim main = MainWindowTests.TownHouseTakeOff()
        Dim table = Grid(main.Data123)
        Dim total = main.lbl_tong_cong.Text
        Dim file = Path.Combine(_shown, "bang.xlsx")
        Drive(Sub() Press(main.mnuXuatExcelFile), ChooseFile(file))
        ' The grid and total are cleared, so only the import from bang.xlsx can restore column 1
        ' and the total.
        main.Data123.Rows.Clear()
        main.lbl_tong_cong.Text = ""
        Drive(Sub() Press(main.mnuNhapExcel), ChooseFile(file))
        Assert.Equal(table.Select(Function(r) CStr(r(1))), Grid(main.Data123).Select(Function(r) CStr(r(1))))
        Assert.Equal(total, main.lbl_tong_cong.Text)
        ' A new workbook that Excel shows.
        Press(main.mnuXuatExcel)
        ' mnuXuatExcel writes Book1.xlsx with grid row 0 in sheet row 1, column 2.
        Assert.Equal(table(0)(1), Open(Path.Combine(_shown, "Book1.xlsx")).Sheets(1).Cells(1, 2).Value)
        main.Close()
    End Sub

    <Fact>
    Sub TableGoesIntoTheSampleWorkbook()
        Dim main = MainWindowTests.TownHouseTakeOff()
        Dim first = CStr(main.Data123.Rows(0).Cells(1).Value)
        Dim template = File.ReadAllBytes(excelFilePath_Full)
        Dim copy = Path.Combine(_shown, "mau.xlsx")
        ' Both mnuXuatMau and mnuXuatMauChen put the first table row into sheet 2, B4, of the
        ' chosen copy.
        Drive(Sub() Press(main.mnuXuatMau), ChooseFile(copy))
        Assert.Equal(first, Open(copy).Sheets(2).Cells(4, 2).Value)
        Dim inserted = Path.Combine(_shown, "mau chen.xlsx")
        Drive(Sub() Press(main.mnuXuatMauChen), ChooseFile(inserted))
        Assert.Equal(first, Open(inserted).Sheets(2).Cells(4, 2).Value)
        ' Only saving into the template changes it.
        Assert.Equal(template, File.ReadAllBytes(excelFilePath_Full))
        ' mnuLuuVaoMau writes into excelFilePath_Full itself.
        Press(main.mnuLuuVaoMau)
        Assert.Equal(first, Open(excelFilePath_Full).Sheets(2).Cells(4, 2).Value)
        main.Close()
    End Sub

    <Fact>
    Sub SampleWorkbookBecomesAPdf()
        Dim main = MainWindowTests.OpenMainWindow()
        Dim pdf = Path.Combine(_shown, "du toan.pdf")
        ' ChooseFile names the PDF, and No answers the question that follows.
        Drive(Sub() Press(main.mnuXuatPdf), ChooseFile(pdf), Reply(DialogResult.No))
        Dim text = File.ReadAllText(pdf)
        Assert.StartsWith("%PDF-", text)
        ' The file text must hold the project name without Vietnamese marks.
        Assert.Contains("Nha o gia dinh 2 tang", text)
        main.Close()
    End Sub

    <Fact>
    Sub AmountsAreWrittenInVietnameseWords()
        ' True appends "đồng". Zero hundreds read as "không trăm" and a zero tens digit before the
        ' units reads as "linh", so 21005 becomes 21 nghìn + "không trăm linh năm". The .4 of
        ' 1015300424.4 is dropped, and 24 reads "hai mươi tư".
        Assert.Equal("Không đồng", NumberToText(0, True))
        Assert.Equal("Một triệu hai trăm năm mươi nghìn đồng", NumberToText(1250000, True))
        Assert.Equal("Hai mươi mốt nghìn không trăm linh năm", NumberToText(21005, False))
        Assert.Equal("Một tỷ không trăm mười lăm triệu ba trăm nghìn bốn trăm hai mươi tư đồng", NumberToText(1015300424.4, True))
    End Sub
End Class
