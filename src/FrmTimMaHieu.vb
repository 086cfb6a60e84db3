''' <summary>
''' Presents a modal picker over a list of DinhMuc items. The constructor keeps the full list,
''' builds every control in code, then fills the grid with all items that have a code. Typing in the
''' search box filters that full list by code or job name and refills the grid through LoadData,
''' which stores each DinhMuc in its row's Tag. Double-click, Enter or the insert button all end in
''' SelectCurrentRow, which copies the Tag into SelectedDinhMuc and closes with OK. Escape or the
''' exit button close with Cancel, so callers should check the dialog result before reading
''' SelectedDinhMuc.
''' </summary>
Public Class FrmTimMaHieu

    ''' <summary>
    ''' Full, unfiltered source list. Every search filters from this and not from the grid's current
    ''' rows, so deleting characters brings earlier matches back.
    ''' </summary>
    Private _allDMS As List(Of Estimate.DuToan.DinhMuc)
    ''' <summary>
    ''' Set only by SelectCurrentRow. It stays Nothing when the dialog is cancelled or closed before
    ''' a row is chosen.
    ''' </summary>
    Public SelectedDinhMuc As Estimate.DuToan.DinhMuc = Nothing

    Public Sub New(dms As List(Of Estimate.DuToan.DinhMuc))
        _allDMS = dms
        ' InitUI must run first, because it adds the grid columns that LoadData fills by position.
        InitUI()
        LoadData(_allDMS)
    End Sub

    Private Sub InitUI()
        Me.Text = "🔍 Tìm kiếm Mã hiệu Định mức"
        Me.Size = New Size(850, 600)
        StartPosition = FormStartPosition.CenterParent
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        BackColor = Color.FromArgb(37, 42, 52)
        Font = New Font("Segoe UI", 9)
        ' KeyPreview lets Form_KeyDown see Escape even while the text box or grid has focus.
        KeyPreview = True

        ' ── Label tìm kiếm ──
        Dim lblSearch = New Label() With {
            .Text = "Tìm kiếm (mã hiệu hoặc tên công việc):",
            .ForeColor = Color.White,
            .Location = New Point(12, 12),
            .AutoSize = True
        }
        Me.Controls.Add(lblSearch)

        ' ── TextBox tìm kiếm ──
        txtSearch.Location = New Point(12, 32)
        txtSearch.Size = New Size(810, 25)
        txtSearch.Font = New Font("Segoe UI", 11)
        txtSearch.BackColor = Color.FromArgb(55, 63, 77)
        txtSearch.ForeColor = Color.White
        AddHandler txtSearch.TextChanged, AddressOf TxtSearch_TextChanged
        Me.Controls.Add(txtSearch)

        ' ── Info label ──
        lblInfo.Location = New Point(12, 62)
        lblInfo.Size = New Size(810, 20)
        lblInfo.ForeColor = Color.FromArgb(150, 160, 175)
        lblInfo.Text = "Double-click hoặc Enter để chọn mã hiệu"
        Me.Controls.Add(lblInfo)

        ' ── DataGridView kết quả ──
        dgvResult.Location = New Point(12, 85)
        dgvResult.Size = New Size(810, 410)
        dgvResult.ReadOnly = True
        dgvResult.AllowUserToAddRows = False
        dgvResult.AllowUserToDeleteRows = False
        dgvResult.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        dgvResult.MultiSelect = False
        dgvResult.AutoGenerateColumns = False
        dgvResult.RowHeadersVisible = False

        ' Column order here matches the value order passed to Rows.Add in LoadData: number, code,
        ' name, unit.
        dgvResult.Columns.Add(New DataGridViewTextBoxColumn() With {.HeaderText = "STT", .Width = 50, .Name = "colSTT"})
        dgvResult.Columns.Add(New DataGridViewTextBoxColumn() With {.HeaderText = "Mã hiệu", .Width = 120, .Name = "colMaHieu"})
        dgvResult.Columns.Add(New DataGridViewTextBoxColumn() With {.HeaderText = "Tên công việc", .Width = 480, .Name = "colTenCV"})
        dgvResult.Columns.Add(New DataGridViewTextBoxColumn() With {.HeaderText = "Đơn vị", .Width = 80, .Name = "colDonVi"})

        ' Style DataGridView
        dgvResult.EnableHeadersVisualStyles = False
        dgvResult.BackgroundColor = Color.FromArgb(245, 247, 250)
        dgvResult.GridColor = Color.FromArgb(210, 215, 225)
        dgvResult.DefaultCellStyle.BackColor = Color.White
        dgvResult.DefaultCellStyle.ForeColor = Color.FromArgb(30, 34, 42)
        dgvResult.DefaultCellStyle.SelectionBackColor = Color.FromArgb(0, 122, 204)
        dgvResult.DefaultCellStyle.SelectionForeColor = Color.White
        dgvResult.DefaultCellStyle.Font = New Font("Segoe UI", 9)
        dgvResult.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(235, 238, 245)
        dgvResult.ColumnHeadersDefaultCellStyle.BackColor = Color.FromArgb(0, 100, 180)
        dgvResult.ColumnHeadersDefaultCellStyle.ForeColor = Color.White
        dgvResult.ColumnHeadersDefaultCellStyle.Font = New Font("Segoe UI Semibold", 9)
        dgvResult.ColumnHeadersHeight = 32
        dgvResult.RowTemplate.Height = 26
        dgvResult.BorderStyle = BorderStyle.None

        AddHandler dgvResult.CellDoubleClick, AddressOf DgvResult_CellDoubleClick
        AddHandler dgvResult.KeyDown, AddressOf DgvResult_KeyDown
        Me.Controls.Add(dgvResult)

        ' ── Nút Chèn ──
        Dim btnChen As New Button() With {
            .Text = "  Chèn mã hiệu",
            .Size = New Size(150, 36),
            .Location = New Point(530, 500),
            .BackColor = Color.FromArgb(0, 122, 204),
            .ForeColor = Color.White,
            .FlatStyle = FlatStyle.Flat,
            .Font = New Font("Segoe UI Semibold", 10),
            .Cursor = Cursors.Hand
        }
        btnChen.FlatAppearance.BorderSize = 0
        AddHandler btnChen.Click, Sub(s, ev) SelectCurrentRow()
        Me.Controls.Add(btnChen)
        ' With AcceptButton set, Enter in the search box picks the grid's current row. The grid
        ' handles Enter itself in DgvResult_KeyDown.
        AcceptButton = btnChen

        ' ── Nút Thoát ──
        Dim btnThoat As New Button() With {
            .Text = "  Thoát",
            .Size = New Size(100, 36),
            .Location = New Point(690, 500),
            .BackColor = Color.FromArgb(80, 90, 105),
            .ForeColor = Color.White,
            .FlatStyle = FlatStyle.Flat,
            .Font = New Font("Segoe UI", 10),
            .Cursor = Cursors.Hand
        }
        btnThoat.FlatAppearance.BorderSize = 0
        AddHandler btnThoat.Click, Sub(s, ev)
                                       DialogResult = DialogResult.Cancel
                                       Me.Close()
                                   End Sub
        Me.Controls.Add(btnThoat)
        ' CancelButton maps Escape to this button, and Form_KeyDown also handles Escape. Both
        ' paths set Cancel and close.
        CancelButton = btnThoat

        AddHandler Me.KeyDown, AddressOf Form_KeyDown
    End Sub

    Private Sub LoadData(dms As List(Of Estimate.DuToan.DinhMuc))
        ' Clears first so each call shows only the list it is given.
        dgvResult.Rows.Clear()
        Dim stt As Integer = 0
        For Each dm In dms
            ' Items with no code are skipped and not numbered, so the shown count can be lower
            ' than the total. For example, 10 items with 2 blank codes show rows 1 to 8 and "Hiển
            ' thị 8 / 10".
            If dm.MaHieu Is Nothing OrElse String.IsNullOrEmpty(dm.MaHieu) Then Continue For
            stt += 1
            Dim idx = dgvResult.Rows.Add(stt.ToString(), dm.MaHieu, dm.TenCongViec, dm.DonVi)
            ' The DinhMuc is kept on the row, so selection does not depend on the displayed text
            ' or on the filtered order.
            dgvResult.Rows(idx).Tag = dm
        Next
        lblInfo.Text = $"Hiển thị {stt} / {_allDMS.Count} mã hiệu. Double-click hoặc Enter để chọn."
    End Sub

    Private Sub TxtSearch_TextChanged(sender As Object, e As EventArgs)
        ' Matching ignores case because both sides are upper-cased. Whitespace-only text trims to
        ' empty and restores the full list.
        Dim keyword = txtSearch.Text.Trim().ToUpper()
        If String.IsNullOrEmpty(keyword) Then
            LoadData(_allDMS)
        Else
            ' The keyword "AB" matches code "ab.12" or any name containing "ab". Items whose code
            ' is Nothing never match, even when the name does.
            Dim filtered = _allDMS.Where(Function(dm)
                                             If dm.MaHieu Is Nothing Then
                                                 Return False
                                             Else
                                                 Return dm.MaHieu.ToUpper().Contains(keyword) _
                                                     OrElse (dm.TenCongViec IsNot Nothing AndAlso dm.TenCongViec.ToUpper().Contains(keyword))
                                             End If
                                         End Function).ToList()
            LoadData(filtered)
        End If
    End Sub

    Private Sub DgvResult_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs)
        ' Double-clicks on the header row arrive with RowIndex -1 and are ignored.
        If e.RowIndex < 0 Then Return
        SelectCurrentRow()
    End Sub

    Private Sub DgvResult_KeyDown(sender As Object, e As KeyEventArgs)
        If e.KeyCode = Keys.Enter Then
            ' Setting Handled stops the grid's default Enter behaviour of moving to the next row,
            ' so the highlighted row is the one chosen.
            e.Handled = True
            SelectCurrentRow()
        End If
    End Sub

    Private Sub Form_KeyDown(sender As Object, e As KeyEventArgs)
        If e.KeyCode = Keys.Escape Then
            DialogResult = DialogResult.Cancel
            Me.Close()
        End If
    End Sub

    Private Sub SelectCurrentRow()
        ' When nothing matched there is no current row, so the dialog stays open.
        If dgvResult.CurrentRow Is Nothing Then Return
        ' Reads the object stored by LoadData. Closing with OK lets the ShowDialog caller pick it
        ' up.
        SelectedDinhMuc = CType(dgvResult.CurrentRow.Tag, Estimate.DuToan.DinhMuc)
        DialogResult = DialogResult.OK
        Me.Close()
    End Sub

End Class
