' Builds a composite unit-price entry (DinhMuc) from three editable grids of material, labour and
' machine rows, and manages the saved DMS list shown on the left. The constructor stores the DGT
' price list, the DMS list and three percentages, builds all controls, and optionally preloads an
' entry to edit. Every row add, delete, pick or cell edit goes back through TinhDonGia, which sums
' the three BindingLists and updates the two price labels. BtnChen_Click checks the header fields,
' copies every row that has a code into ResultDinhMuc, and closes with OK. The caller reads
' ResultDinhMuc, InsertToTable, DeletedMaHieu and ResetRequested afterwards, while delete and
' reset change the passed-in _DMS list in place and save it.
Imports System.ComponentModel
Imports Estimate.DuToan

Public Class FrmThemMaHieuTuyChinh
    Inherits Form

    ''' <summary>
    ''' Assigned only by BtnChen_Click just before the form closes with OK, so it stays Nothing when
    ''' the form is closed with the Đóng button.
    ''' </summary>
    Public ResultDinhMuc As DinhMuc = Nothing
    ''' <summary>
    ''' Holds only the code of the most recent deletion, so several deletions in one session leave
    ''' just the last one here.
    ''' </summary>
    Public DeletedMaHieu As String = Nothing
    ''' <summary>
    ''' Set to True after a confirmed reset and never set back to False in this form.
    ''' </summary>
    Public ResetRequested As Boolean = False
    ''' <summary>
    ''' Records which confirm button was pressed last: True for btnChen and False for the
    ''' add-to-norm button.
    ''' </summary>
    Public InsertToTable As Boolean = False

    Dim _DGT As List(Of DinhMuc)
    ''' <summary>
    ''' Indexes line up with lbDMS items, because LoadDMSList adds exactly one item per entry in
    ''' list order.
    ''' </summary>
    Dim _DMS As List(Of DinhMuc)

    ''' <summary>
    ''' The three percentages are fixed at construction and compound multiplicatively in TinhDonGia.
    ''' </summary>
    Dim _cpGT As Double
    Dim _cpLN As Double
    Dim _cpVAT As Double

    ''' <summary>
    ''' Decided from editDM before InitializeControls runs. There it picks the window title and the
    ''' confirm button caption, and it decides whether the add-to-norm button is created.
    ''' </summary>
    Dim _editMode As Boolean = False

    Dim txtMaHieu As TextBox
    Dim txtTenCongViec As TextBox
    Dim txtDonVi As TextBox

    Dim dgvVL As DataGridView
    Dim dgvNC As DataGridView
    Dim dgvM As DataGridView

    Dim lblDonGiaTruoc As Label
    Dim lblDonGiaSau As Label
    Dim btnChen As Button
    Dim btnHuy As Button

    Dim lbDMS As ListBox
    Dim btnXoaDMS As Button
    Dim btnResetDMS As Button

    ''' <summary>
    ''' These are the grids' data sources. TinhDonGia and BtnChen_Click walk them directly, so a
    ''' row's position in a grid is its index here.
    ''' </summary>
    Dim dsVL As New BindingList(Of VLNCMItem)()
    Dim dsNC As New BindingList(Of VLNCMItem)()
    Dim dsMAY As New BindingList(Of VLNCMItem)()

    ''' <summary>
    ''' The fields must be set before InitializeControls, because the caption and the percentage
    ''' label read them. LoadFromDinhMuc must come after, because it fills text boxes and lists that
    ''' InitializeControls creates.
    ''' </summary>
    Public Sub New(dgt As List(Of DinhMuc), dms As List(Of DinhMuc), cpGT As Double, cpLN As Double, cpVAT As Double, Optional editDM As DinhMuc = Nothing)
        MyBase.New()
        _DGT = dgt
        _DMS = dms
        _cpGT = cpGT
        _cpLN = cpLN
        _cpVAT = cpVAT
        _editMode = (editDM IsNot Nothing)
        InitializeControls()
        If editDM IsNot Nothing Then LoadFromDinhMuc(editDM)
    End Sub

    Private Sub InitializeControls()
        Me.Text = If(_editMode, "Sửa mã hiệu", "Quản lý mã hiệu / Định mức")
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.FormBorderStyle = FormBorderStyle.Sizable
        Me.MaximizeBox = True
        Me.MinimizeBox = False
        Me.BackColor = Color.FromArgb(30, 35, 45)
        Me.ForeColor = Color.White
        Me.Size = New Size(1150, 780)
        Me.MinimumSize = New Size(950, 700)

        Dim fontBold As New Font("Segoe UI", 9, FontStyle.Bold)
        Dim fontNormal As New Font("Segoe UI", 9)

        ' ==================== LEFT: DMS List ====================
        Dim dmsPanel As New Panel() With {.Dock = DockStyle.Left, .Width = 220, .BackColor = Color.FromArgb(25, 30, 38), .Padding = New Padding(5)}

        Dim lblDMS As New Label() With {.Text = "📋 Danh sách định mức", .Dock = DockStyle.Top, .Height = 25, .Font = fontBold, .ForeColor = Color.FromArgb(100, 200, 255), .TextAlign = ContentAlignment.MiddleLeft}
        dmsPanel.Controls.Add(lblDMS)

        Dim btmPan As New Panel() With {.Dock = DockStyle.Bottom, .Height = 105, .BackColor = Color.FromArgb(25, 30, 38)}

        Dim btnThem As New Button() With {.Text = "➕ Thêm mới", .Dock = DockStyle.Top, .Height = 30, .FlatStyle = FlatStyle.Flat, .BackColor = Color.FromArgb(40, 130, 80), .ForeColor = Color.White, .Font = New Font("Segoe UI", 8, FontStyle.Bold)}
        ' ClearSelected sets the index to -1, which raises SelectedIndexChanged; that handler
        ' ignores negative indexes. The form is then emptied and switched back to the insert
        ' caption.
        AddHandler btnThem.Click, Sub(s, ev)
                                      lbDMS.ClearSelected()
                                      ClearForm()
                                      _editMode = False
                                      btnChen.Text = "✅ Chèn vào bảng"
                                  End Sub
        btmPan.Controls.Add(btnThem)

        btnXoaDMS = New Button() With {.Text = "🗑 Xóa khỏi DMS", .Dock = DockStyle.Top, .Height = 30, .FlatStyle = FlatStyle.Flat, .BackColor = Color.FromArgb(140, 50, 50), .ForeColor = Color.White, .Font = New Font("Segoe UI", 8, FontStyle.Bold)}
        AddHandler btnXoaDMS.Click, AddressOf BtnXoaDMS_Click
        btmPan.Controls.Add(btnXoaDMS)

        btnResetDMS = New Button() With {.Text = "🔄 Reset định mức gốc", .Dock = DockStyle.Bottom, .Height = 30, .FlatStyle = FlatStyle.Flat, .BackColor = Color.FromArgb(80, 80, 40), .ForeColor = Color.White, .Font = New Font("Segoe UI", 8)}
        AddHandler btnResetDMS.Click, AddressOf BtnResetDMS_Click
        btmPan.Controls.Add(btnResetDMS)

        dmsPanel.Controls.Add(btmPan)

        ' Created after the btnThem lambda is defined; the lambda reads the field at click time,
        ' so it is set by then.
        lbDMS = New ListBox() With {.Dock = DockStyle.Fill, .BackColor = Color.FromArgb(35, 42, 52), .ForeColor = Color.White, .Font = New Font("Segoe UI", 8.5F), .BorderStyle = BorderStyle.None, .IntegralHeight = False, .HorizontalScrollbar = True}
        AddHandler lbDMS.SelectedIndexChanged, AddressOf LbDMS_SelectedIndexChanged
        dmsPanel.Controls.Add(lbDMS)

        ' ==================== RIGHT: Main Form ====================
        Dim mainPanel As New Panel() With {.Dock = DockStyle.Fill, .Padding = New Padding(10, 5, 10, 5), .AutoScroll = True, .BackColor = Color.FromArgb(30, 35, 45)}
        Dim formWidth As Integer = 700
        ' Running vertical offset: each block is placed at yPos and then advances it. The info
        ' panel moves it from 5 to 80, each CreateSection adds 172 (to 252, 424 and 596), and the
        ' price panel adds 60, so the buttons sit at 656.
        Dim yPos As Integer = 5

        Dim panInfo As New Panel() With {.Location = New Point(0, yPos), .Size = New Size(formWidth, 65), .BackColor = Color.FromArgb(40, 48, 58), .Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right}
        panInfo.Controls.Add(CreateLabel("Mã hiệu:", 10, 8, fontBold))
        txtMaHieu = CreateTextBox(80, 5, 100, fontNormal)
        panInfo.Controls.Add(txtMaHieu)
        panInfo.Controls.Add(CreateLabel("Tên công việc:", 195, 8, fontBold))
        txtTenCongViec = CreateTextBox(295, 5, 220, fontNormal)
        panInfo.Controls.Add(txtTenCongViec)
        panInfo.Controls.Add(CreateLabel("Đơn vị:", 530, 8, fontBold))
        txtDonVi = CreateTextBox(580, 5, 55, fontNormal)
        panInfo.Controls.Add(txtDonVi)
        ' Shown once at construction; later changes to the percentages would not refresh this
        ' text.
        Dim lblCP As New Label With {.Text = $"GT: {_cpGT:0.0}%  |  LN: {_cpLN:0.0}%  |  VAT: {_cpVAT:0.0}%", .Location = New Point(10, 38), .AutoSize = True, .Font = New Font("Segoe UI", 8, FontStyle.Italic), .ForeColor = Color.FromArgb(150, 170, 190)}
        panInfo.Controls.Add(lblCP)
        mainPanel.Controls.Add(panInfo)
        yPos += 75

        ' dgvVL, dgvNC and dgvM are filled through the ByRef parameter, and Dgv_CellValueChanged
        ' compares the sender against these fields to find the matching list.
        yPos = CreateSection("═══ VẬT LIỆU ═══", yPos, dgvVL, dsVL, LoaiDinhMuc.VL, mainPanel)
        yPos = CreateSection("═══ NHÂN CÔNG ═══", yPos, dgvNC, dsNC, LoaiDinhMuc.NC, mainPanel)
        yPos = CreateSection("═══ MÁY THI CÔNG ═══", yPos, dgvM, dsMAY, LoaiDinhMuc.M, mainPanel)

        Dim panPrice As New Panel() With {.Location = New Point(0, yPos), .Size = New Size(formWidth, 50), .BackColor = Color.FromArgb(50, 60, 75), .Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right}
        lblDonGiaTruoc = New Label() With {.Text = "Đơn giá (chưa GT/LN/VAT): 0", .Location = New Point(10, 5), .AutoSize = True, .Font = New Font("Segoe UI", 10, FontStyle.Bold), .ForeColor = Color.FromArgb(100, 200, 255)}
        panPrice.Controls.Add(lblDonGiaTruoc)
        lblDonGiaSau = New Label() With {.Text = "Đơn giá sau GT/LN/VAT: 0", .Location = New Point(10, 27), .AutoSize = True, .Font = New Font("Segoe UI", 10, FontStyle.Bold), .ForeColor = Color.Tomato}
        panPrice.Controls.Add(lblDonGiaSau)
        mainPanel.Controls.Add(panPrice)
        yPos += 60

        btnChen = New Button() With {.Text = If(_editMode, "💾 Cập nhật", "✅ Chèn vào bảng"), .Location = New Point(200, yPos), .Size = New Size(150, 35), .FlatStyle = FlatStyle.Flat, .BackColor = Color.FromArgb(40, 130, 80), .ForeColor = Color.White, .Font = New Font("Segoe UI", 10, FontStyle.Bold)}
        ' InsertToTable is set before validation, so it reflects this click even when
        ' BtnChen_Click returns early on a missing field.
        AddHandler btnChen.Click, Sub(s, ev)
                                      InsertToTable = True
                                      BtnChen_Click(s, ev)
                                  End Sub
        mainPanel.Controls.Add(btnChen)

        ' Decided once at construction; selecting a DMS item later changes only btnChen's caption
        ' and does not remove this button.
        If Not _editMode Then
            Dim btnThemDM As New Button() With {.Text = "📥 Thêm vào định mức", .Location = New Point(360, yPos), .Size = New Size(170, 35), .FlatStyle = FlatStyle.Flat, .BackColor = Color.FromArgb(60, 90, 140), .ForeColor = Color.White, .Font = New Font("Segoe UI", 10, FontStyle.Bold)}
            AddHandler btnThemDM.Click, Sub(s, ev)
                                            InsertToTable = False
                                            BtnChen_Click(s, ev)
                                        End Sub
            mainPanel.Controls.Add(btnThemDM)
        End If

        btnHuy = New Button() With {.Text = "❌ Đóng", .Location = New Point(540, yPos), .Size = New Size(120, 35), .FlatStyle = FlatStyle.Flat, .BackColor = Color.FromArgb(130, 40, 40), .ForeColor = Color.White, .Font = New Font("Segoe UI", 10, FontStyle.Bold)}
        AddHandler btnHuy.Click, Sub(s2, ev2)
                                     Me.DialogResult = DialogResult.Cancel
                                     Me.Close()
                                 End Sub
        mainPanel.Controls.Add(btnHuy)

        Me.Controls.Add(mainPanel)
        Me.Controls.Add(dmsPanel)

        ' Runs last because lbDMS must already exist. LoadDMSList also returns early if it does
        ' not.
        LoadDMSList()
    End Sub

    Private Sub LoadDMSList()
        If lbDMS Is Nothing Then Return
        lbDMS.Items.Clear()
        If _DMS IsNot Nothing Then
            For Each dm In _DMS
                lbDMS.Items.Add(dm.MaHieu & " - " & dm.TenCongViec)
            Next
        End If
    End Sub

    Private Sub LbDMS_SelectedIndexChanged(sender As Object, e As EventArgs)
        ' Guards against -1, which ClearSelected and Items.Clear both raise, and against an index
        ' past the end of _DMS.
        If lbDMS.SelectedIndex < 0 OrElse lbDMS.SelectedIndex >= _DMS.Count Then Return
        Dim dm As DinhMuc = _DMS(lbDMS.SelectedIndex)
        ' LoadFromDinhMuc appends rows, so the grids are cleared first to avoid mixing in the
        ' previous entry.
        ClearForm()
        LoadFromDinhMuc(dm)
        ' Only the caption changes. BtnChen_Click still builds a new DinhMuc from the form and
        ' never edits the selected _DMS entry itself.
        btnChen.Text = "💾 Cập nhật"
        _editMode = True
    End Sub

    Private Sub BtnXoaDMS_Click(sender As Object, e As EventArgs)
        If lbDMS.SelectedIndex < 0 OrElse lbDMS.SelectedIndex >= _DMS.Count Then
            MessageBox.Show("Vui lòng chọn mã hiệu cần xóa!", "NORSALIO dự toán 5 phút", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return
        End If
        ' The entry is captured before RemoveAt so its code is still available for DeletedMaHieu
        ' and the final message.
        Dim dm As DinhMuc = _DMS(lbDMS.SelectedIndex)
        If MessageBox.Show("Xóa mã hiệu """ & dm.MaHieu & """ khỏi bảng DMS?" & vbCrLf & "(Dùng 'Reset định mức gốc' để khôi phục)", "NORSALIO dự toán 5 phút", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) <> DialogResult.Yes Then Return
        _DMS.RemoveAt(lbDMS.SelectedIndex)
        DeletedMaHieu = dm.MaHieu
        ' Renumbers STT as 1-based text after the removal. For example, deleting the second of
        ' four entries leaves "1", "2", "3".
        For i As Integer = 0 To _DMS.Count - 1
            _DMS(i).STT = (i + 1).ToString
        Next
        ' The whole list is saved, then the listbox is rebuilt so its indexes match _DMS again.
        TaiFileDinhMuc.SaveFileDM(_DMS)
        LoadDMSList()
        ClearForm()
        MessageBox.Show("Đã xóa mã hiệu """ & dm.MaHieu & """ khỏi DMS.", "NORSALIO dự toán 5 phút", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    Private Sub BtnResetDMS_Click(sender As Object, e As EventArgs)
        If MessageBox.Show("Khôi phục bảng định mức DMS về mặc định?" & vbCrLf & "Tất cả mã hiệu tùy chỉnh sẽ bị xóa!", "NORSALIO dự toán 5 phút", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) <> DialogResult.Yes Then Return
        Files.ResetSampleFile(LoaiFile.DinhMuc)
        ' Cleared and refilled rather than replaced, so the caller's reference to the same List
        ' object sees the restored entries.
        _DMS.Clear()
        Dim dms As List(Of DinhMuc) = TaiFileDinhMuc.TaiFile(Nothing)
        _DMS.AddRange(dms)
        LoadDMSList()
        ClearForm()
        ResetRequested = True
        MessageBox.Show("Đã khôi phục định mức gốc.", "NORSALIO dự toán 5 phút", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    ''' <summary>
    ''' Empties the header and all three lists, then recalculates so the labels match the empty
    ''' grids.
    ''' </summary>
    Private Sub ClearForm()
        txtMaHieu.Text = ""
        txtTenCongViec.Text = ""
        txtDonVi.Text = ""
        dsVL.Clear()
        dsNC.Clear()
        dsMAY.Clear()
        TinhDonGia()
    End Sub

    ''' <summary>
    ''' dgv is ByRef so the caller's field receives the new grid. The returned offset is yStart plus
    ''' 22 for the title plus 150 for the grid and buttons, so each section takes 172 pixels.
    ''' </summary>
    Private Function CreateSection(title As String, yStart As Integer, ByRef dgv As DataGridView, ds As BindingList(Of VLNCMItem), loai As LoaiDinhMuc, parent As Panel) As Integer
        Dim lbl As New Label() With {.Text = title, .Location = New Point(0, yStart), .AutoSize = True, .Font = New Font("Segoe UI", 9, FontStyle.Bold), .ForeColor = Color.FromArgb(100, 200, 255)}
        parent.Controls.Add(lbl)
        yStart += 22

        dgv = New DataGridView() With {
            .Location = New Point(0, yStart),
            .Size = New Size(615, 110),
            .BackgroundColor = Color.FromArgb(35, 42, 52),
            .ForeColor = Color.Black,
            .AutoGenerateColumns = False,
            .AllowUserToAddRows = False,
            .AllowUserToDeleteRows = False,
            .RowHeadersVisible = False,
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect,
            .Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right,
            .DefaultCellStyle = New DataGridViewCellStyle() With {.BackColor = Color.FromArgb(45, 52, 65), .ForeColor = Color.White, .SelectionBackColor = Color.FromArgb(60, 100, 150), .Font = New Font("Segoe UI", 9)},
            .ColumnHeadersDefaultCellStyle = New DataGridViewCellStyle() With {.BackColor = Color.FromArgb(50, 60, 75), .ForeColor = Color.White, .Font = New Font("Segoe UI", 9, FontStyle.Bold)},
            .EnableHeadersVisualStyles = False
        }
        ' Only this column gets a Name, and Dgv_CellValueChanged uses it to recognise an edited
        ' code.
        dgv.Columns.Add(New DataGridViewTextBoxColumn() With {.HeaderText = "Mã", .DataPropertyName = "MaHieu", .Name = "colMaHieu", .Width = 80})
        dgv.Columns.Add(New DataGridViewTextBoxColumn() With {.HeaderText = "Tên", .DataPropertyName = "TenCongViec", .Width = 170})
        dgv.Columns.Add(New DataGridViewTextBoxColumn() With {.HeaderText = "ĐV", .DataPropertyName = "DonVi", .Width = 40})
        dgv.Columns.Add(New DataGridViewTextBoxColumn() With {.HeaderText = "Đ.Mức", .DataPropertyName = "DinhMucValue", .Width = 65, .DefaultCellStyle = New DataGridViewCellStyle() With {.Format = "0.####", .ForeColor = Color.White, .BackColor = Color.FromArgb(45, 52, 65)}})
        dgv.Columns.Add(New DataGridViewTextBoxColumn() With {.HeaderText = "H.Số", .DataPropertyName = "HeSo", .Width = 45, .DefaultCellStyle = New DataGridViewCellStyle() With {.Format = "0.##", .ForeColor = Color.White, .BackColor = Color.FromArgb(45, 52, 65)}})
        dgv.Columns.Add(New DataGridViewTextBoxColumn() With {.HeaderText = "Giá", .DataPropertyName = "GiaThang", .Width = 75, .DefaultCellStyle = New DataGridViewCellStyle() With {.Format = "#,###", .ForeColor = Color.White, .BackColor = Color.FromArgb(45, 52, 65)}})
        ' Read-only and bound to ThanhTienDM; it shows the item's line total and cannot be typed
        ' into.
        dgv.Columns.Add(New DataGridViewTextBoxColumn() With {.HeaderText = "T.Tiền", .DataPropertyName = "ThanhTienDM", .Width = 70, .ReadOnly = True, .DefaultCellStyle = New DataGridViewCellStyle() With {.Format = "#,###", .ForeColor = Color.FromArgb(255, 200, 100), .BackColor = Color.FromArgb(45, 52, 65)}})

        dgv.DataSource = ds
        AddHandler dgv.CellValueChanged, AddressOf Dgv_CellValueChanged
        ' Commits as soon as the current cell becomes dirty, so CellValueChanged, and with it the
        ' code lookup and price recalculation, runs without waiting for the user to leave the
        ' cell.
        AddHandler dgv.CurrentCellDirtyStateChanged, Sub(s, ev)
                                                         Dim d = CType(s, DataGridView)
                                                         If d.IsCurrentCellDirty Then d.CommitEdit(DataGridViewDataErrorContexts.Commit)
                                                     End Sub
        parent.Controls.Add(dgv)

        ' The grid is 110 pixels tall, so the buttons start 2 pixels below it.
        Dim byButtons = yStart + 112
        Dim btnAdd As New Button() With {.Text = "＋ Dòng trống", .Location = New Point(0, byButtons), .Size = New Size(110, 26), .FlatStyle = FlatStyle.Flat, .BackColor = Color.FromArgb(40, 100, 140), .ForeColor = Color.White, .Font = New Font("Segoe UI", 8)}
        AddHandler btnAdd.Click, Sub(s, ev)
                                     Me.ThemDong(ds, loai)
                                 End Sub
        parent.Controls.Add(btnAdd)

        Dim btnSel As New Button() With {.Text = "📋 Chọn DGT", .Location = New Point(120, byButtons), .Size = New Size(110, 26), .FlatStyle = FlatStyle.Flat, .BackColor = Color.FromArgb(60, 80, 100), .ForeColor = Color.White, .Font = New Font("Segoe UI", 8)}
        AddHandler btnSel.Click, Sub(s, ev)
                                     Me.ChonTuDGT(ds, loai)
                                 End Sub
        parent.Controls.Add(btnSel)

        ' Lambdas cannot capture a ByRef parameter, so the grid is copied to a local before the
        ' delete handler uses it.
        Dim grid As DataGridView = dgv
        Dim btnDel As New Button() With {.Text = "✕ Xóa dòng", .Location = New Point(240, byButtons), .Size = New Size(100, 26), .FlatStyle = FlatStyle.Flat, .BackColor = Color.FromArgb(140, 50, 50), .ForeColor = Color.White, .Font = New Font("Segoe UI", 8)}
        AddHandler btnDel.Click, Sub(s, ev)
                                     Me.XoaDong(grid, ds)
                                 End Sub
        parent.Controls.Add(btnDel)

        Return yStart + 150
    End Function

    Private Sub ThemDong(ds As BindingList(Of VLNCMItem), loai As LoaiDinhMuc)
        ' A blank row has HeSo 1 and a zero norm and price, so it adds nothing to the total. It is
        ' skipped on confirm unless a code is entered.
        Dim newItem As New VLNCMItem() With {.Loai = loai, .HeSo = 1, .DinhMucValue = 0, .GiaThang = 0}
        ds.Add(newItem)
        TinhDonGia()
    End Sub

    Private Sub XoaDong(dgv As DataGridView, ds As BindingList(Of VLNCMItem))
        If dgv.CurrentRow Is Nothing Then Return
        ' The grid is bound directly to ds, so the current row index is also the list index.
        Dim idx = dgv.CurrentRow.Index
        If idx >= 0 AndAlso idx < ds.Count Then
            ds.RemoveAt(idx)
            TinhDonGia()
        End If
    End Sub

    Private Sub ChonTuDGT(ds As BindingList(Of VLNCMItem), loai As LoaiDinhMuc)
        Dim selForm As New Form() With {.Text = "Chọn " & If(loai = LoaiDinhMuc.VL, "Vật liệu", If(loai = LoaiDinhMuc.NC, "Nhân công", "Máy")) & " từ DGT", .Size = New Size(500, 400), .StartPosition = FormStartPosition.CenterParent, .BackColor = Color.FromArgb(30, 35, 45), .ForeColor = Color.White, .FormBorderStyle = FormBorderStyle.FixedDialog, .MaximizeBox = False}
        ' Only DGT entries of the section's type are offered; lst keeps the same order as the
        ' listbox so a selected index maps straight back to its entry.
        Dim lst As List(Of DinhMuc) = _DGT.Where(Function(x) x.LoaiDinhMuc = loai).ToList()
        Dim lb As New ListBox() With {.Dock = DockStyle.Fill, .BackColor = Color.FromArgb(35, 42, 52), .ForeColor = Color.White, .Font = New Font("Segoe UI", 9), .BorderStyle = BorderStyle.None, .SelectionMode = SelectionMode.MultiExtended}
        For Each dm In lst
            lb.Items.Add(dm.MaHieu & " | " & dm.TenCongViec & " | " & dm.DonVi & " | " & dm.GiaThang.ToString("#,###"))
        Next
        Dim btn As New Button() With {.Text = "✅ Chọn", .Dock = DockStyle.Bottom, .Height = 35, .FlatStyle = FlatStyle.Flat, .BackColor = Color.FromArgb(40, 130, 80), .ForeColor = Color.White, .Font = New Font("Segoe UI", 10, FontStyle.Bold)}
        AddHandler btn.Click, Sub(s2, ev2)
                                  ' Multi-select: each chosen entry becomes a new row with HeSo 1
                                  ' and a zero norm. Picking a code already in the grid adds a
                                  ' second row rather than merging.
                                  For Each i As Integer In lb.SelectedIndices
                                      If i >= 0 AndAlso i < lst.Count Then
                                          Dim dm As DinhMuc = lst(i)
                                          Dim item As New VLNCMItem() With {.MaHieu = dm.MaHieu, .TenCongViec = dm.TenCongViec, .DonVi = dm.DonVi, .GiaThang = dm.GiaThang, .HeSo = 1, .DinhMucValue = 0, .Loai = loai}
                                          ds.Add(item)
                                      End If
                                  Next
                                  Me.TinhDonGia()
                                  selForm.Close()
                              End Sub
        selForm.Controls.Add(lb)
        selForm.Controls.Add(btn)
        ' Shown modally over this form and disposed once it closes, whether or not anything was
        ' chosen.
        selForm.ShowDialog(Me)
        selForm.Dispose()
    End Sub

    Private Sub Dgv_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs)
        If e.RowIndex < 0 Then Return
        Dim dgv As DataGridView = CType(sender, DataGridView)
        Dim colName As String = dgv.Columns(e.ColumnIndex).Name
        ' Only an edited code triggers a lookup; edits to any other column just fall through to
        ' the recalculation.
        If colName = "colMaHieu" Then
            Dim val As String = dgv.Rows(e.RowIndex).Cells("colMaHieu").Value?.ToString()
            If Not String.IsNullOrEmpty(val) Then
                ' The match is the first DGT entry whose code equals the typed text exactly, so an
                ' unknown code leaves the other cells as they were.
                Dim dm As DinhMuc = _DGT.FirstOrDefault(Function(x)
                                                            Return x.MaHieu = val
                                                        End Function)
                If dm IsNot Nothing Then
                    Dim ds As BindingList(Of VLNCMItem) = Nothing
                    If dgv Is dgvVL Then ds = dsVL
                    If dgv Is dgvNC Then ds = dsNC
                    If dgv Is dgvM Then ds = dsMAY
                    If ds IsNot Nothing AndAlso e.RowIndex < ds.Count Then
                        ds(e.RowIndex).TenCongViec = dm.TenCongViec
                        ds(e.RowIndex).DonVi = dm.DonVi
                        ds(e.RowIndex).GiaThang = dm.GiaThang
                        ' Redraws the grid so the copied name, unit and price appear in the row.
                        dgv.Refresh()
                    End If
                End If
            End If
        End If
        TinhDonGia()
    End Sub

    ''' <summary>
    ''' Each row contributes norm × coefficient × price, and the percentages then compound. For
    ''' example, one row with norm 2, coefficient 1 and price 100,000 gives 200,000; with GT 10, LN
    ''' 5 and VAT 8 that becomes 200,000 × 1.10 × 1.05 × 1.08 = 249,480.
    ''' </summary>
    Private Sub TinhDonGia()
        Dim tong As Double = 0
        For Each item In dsVL
            tong += item.DinhMucValue * item.HeSo * item.GiaThang
        Next
        For Each item In dsNC
            tong += item.DinhMucValue * item.HeSo * item.GiaThang
        Next
        For Each item In dsMAY
            tong += item.DinhMucValue * item.HeSo * item.GiaThang
        Next
        Dim sauCP As Double = tong * (1 + _cpGT / 100) * (1 + _cpLN / 100) * (1 + _cpVAT / 100)
        ' The label checks let this run before the price panel has been built.
        If lblDonGiaTruoc IsNot Nothing Then lblDonGiaTruoc.Text = "Đơn giá (chưa GT/LN/VAT): " & tong.ToString("#,###")
        If lblDonGiaSau IsNot Nothing Then lblDonGiaSau.Text = "Đơn giá sau GT/LN/VAT: " & sauCP.ToString("#,###")
    End Sub

    Private Sub BtnChen_Click(sender As Object, e As EventArgs)
        ' Code, name and unit are checked in that order, and only the first missing one is
        ' reported.
        If String.IsNullOrWhiteSpace(txtMaHieu.Text) Then
            MessageBox.Show("Vui lòng nhập Mã hiệu!", "Thiếu thông tin", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If
        If String.IsNullOrWhiteSpace(txtTenCongViec.Text) Then
            MessageBox.Show("Vui lòng nhập Tên công việc!", "Thiếu thông tin", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If
        If String.IsNullOrWhiteSpace(txtDonVi.Text) Then
            MessageBox.Show("Vui lòng nhập Đơn vị!", "Thiếu thông tin", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If

        ' Header texts are trimmed. A new VLNCM list is created each time, so a second confirm
        ' replaces the previous result instead of adding to it.
        ResultDinhMuc = New DinhMuc() With {.MaHieu = txtMaHieu.Text.Trim(), .TenCongViec = txtTenCongViec.Text.Trim(), .DonVi = txtDonVi.Text.Trim(), .VLNCM = New List(Of DinhMuc)()}

        For Each item In dsVL
            ' Rows without a code are dropped. The row's type comes from the list it sits in, not
            ' from the item's own Loai.
            If String.IsNullOrEmpty(item.MaHieu) Then Continue For
            ResultDinhMuc.VLNCM.Add(New DinhMuc() With {.MaHieu = item.MaHieu, .TenCongViec = item.TenCongViec, .DonVi = item.DonVi, .DM = item.DinhMucValue, .HeSo = item.HeSo, .GiaThang = item.GiaThang, .LoaiDinhMuc = LoaiDinhMuc.VL})
        Next
        For Each item In dsNC
            If String.IsNullOrEmpty(item.MaHieu) Then Continue For
            ResultDinhMuc.VLNCM.Add(New DinhMuc() With {.MaHieu = item.MaHieu, .TenCongViec = item.TenCongViec, .DonVi = item.DonVi, .DM = item.DinhMucValue, .HeSo = item.HeSo, .GiaThang = item.GiaThang, .LoaiDinhMuc = LoaiDinhMuc.NC})
        Next
        For Each item In dsMAY
            If String.IsNullOrEmpty(item.MaHieu) Then Continue For
            ResultDinhMuc.VLNCM.Add(New DinhMuc() With {.MaHieu = item.MaHieu, .TenCongViec = item.TenCongViec, .DonVi = item.DonVi, .DM = item.DinhMucValue, .HeSo = item.HeSo, .GiaThang = item.GiaThang, .LoaiDinhMuc = LoaiDinhMuc.M})
        Next

        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    ''' <summary>
    ''' Appends to the current lists, so callers clear the form first unless it is freshly built.
    ''' Components of any type other than VL, NC or M fall through the Select and are not shown.
    ''' </summary>
    Private Sub LoadFromDinhMuc(dm As DinhMuc)
        txtMaHieu.Text = dm.MaHieu
        txtTenCongViec.Text = dm.TenCongViec
        txtDonVi.Text = dm.DonVi
        ' When the entry has no component list, only the header fields are filled and the price
        ' labels are not recalculated.
        If dm.VLNCM Is Nothing Then Return
        For Each item As DinhMuc In dm.VLNCM
            Dim nitem As New VLNCMItem() With {.MaHieu = item.MaHieu, .TenCongViec = item.TenCongViec, .DonVi = item.DonVi, .DinhMucValue = item.DM, .HeSo = item.HeSo, .GiaThang = item.GiaThang, .Loai = item.LoaiDinhMuc}
            Select Case item.LoaiDinhMuc
                Case LoaiDinhMuc.VL
                    dsVL.Add(nitem)
                Case LoaiDinhMuc.NC
                    dsNC.Add(nitem)
                Case LoaiDinhMuc.M
                    dsMAY.Add(nitem)
            End Select
        Next
        TinhDonGia()
    End Sub

    Private Function CreateLabel(ByVal text As String, ByVal x As Integer, ByVal y As Integer, ByVal font As Font) As Label
        Dim lbl As New Label() With {.Text = text, .Location = New Point(x, y), .AutoSize = True, .Font = font, .ForeColor = Color.White}
        Return lbl
    End Function

    ''' <summary>
    ''' Fixed height of 24; only the position, width and font vary between the three header boxes.
    ''' </summary>
    Private Function CreateTextBox(ByVal x As Integer, ByVal y As Integer, ByVal w As Integer, ByVal font As Font) As TextBox
        Dim tb As New TextBox() With {.Location = New Point(x, y), .Size = New Size(w, 24), .Font = font, .BackColor = Color.FromArgb(50, 58, 68), .ForeColor = Color.White, .BorderStyle = BorderStyle.FixedSingle}
        Return tb
    End Function

End Class
