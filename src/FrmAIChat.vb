' Hosts a chat window that sends questions about a supplied DataGridView to an AI_Assistant and
' shows the replies with light Markdown styling. The grid is converted to text on the UI thread,
' and AskAI runs on a background thread. The answer comes back through Invoke, and the input
' controls stay disabled until then. Typing @ opens a floating list of preset prompts. Closing by
' the user only hides the form, so the instance and its history survive.
Imports System.Threading

Public Class FrmAIChat
    Inherits Form

#Region "UI Controls"

    ''' <summary>
    ''' Created and given its saved settings in the constructor; every request in SendDirectPrompt
    ''' goes through it.
    ''' </summary>
    Private _aiAssistant As AI_Assistant
    ''' <summary>
    ''' Read again on every send, so each request reflects the grid's current contents.
    ''' </summary>
    Private _data123 As DataGridView
    Private WithEvents txtInput As TextBox
    Private WithEvents btnSend As Button
    Private WithEvents btnClear As Button
    Private WithEvents btnSettings As Button
    Private WithEvents btnKiemTra As Button
    Private WithEvents btnBaoCao As Button
    Private rtbChat As RichTextBox
    Private pnlInput As Panel
    Private pnlTop As Panel
    Private pnlQuickActions As FlowLayoutPanel
    Private lblStatus As Label
    Private lstSuggestions As ListBox

    Private ReadOnly BG_COLOR As Color = Color.FromArgb(59, 68, 83)
    Private ReadOnly PANEL_COLOR As Color = Color.FromArgb(49, 56, 69)
    Private ReadOnly INPUT_BG As Color = Color.FromArgb(72, 82, 99)
    Private ReadOnly TEXT_COLOR As Color = Color.FromArgb(205, 214, 244)
    Private ReadOnly AI_COLOR As Color = Color.FromArgb(166, 227, 161)
    Private ReadOnly USER_COLOR As Color = Color.FromArgb(137, 180, 250)
    Private ReadOnly ACCENT_COLOR As Color = Color.FromArgb(203, 166, 247)
    Private ReadOnly BTN_QUICK_BG As Color = Color.FromArgb(88, 91, 112)

    ' Preset prompts khi bấm @
    Private ReadOnly PRESET_PROMPTS() As String = {
        "Tổng khối lượng bê tông?",
        "Tổng chi phí công trình?",
        "Chi phí vật liệu chiếm bao nhiêu %?",
        "Bê tông chiếm bao nhiêu %?",
        "Liệt kê tất cả phần móng",
        "Liệt kê tất cả công tác phần kết cấu",
        "Kiểm tra có thiếu mã hiệu nào không?",
        "Có mã hiệu nào liên quan đào đất?",
        "Liệt kê các dòng có khối lượng = 0",
        "So sánh đơn giá với thị trường"
    }

#End Region

    ''' <summary>
    ''' InitializeUI must run before the greeting because it creates rtbChat, which AppendAIMessage
    ''' writes into.
    ''' </summary>
    Public Sub New(data123Ref As DataGridView)
        _data123 = data123Ref
        _aiAssistant = New AI_Assistant()
        _aiAssistant.LoadSettings()
        InitializeUI()
        AppendAIMessage("Xin chào! Tôi là trợ lý AI dự toán." & vbCrLf &
                       "Tôi có thể giúp bạn:" & vbCrLf &
                       "• Tổng hợp khối lượng, chi phí" & vbCrLf &
                       "• Phát hiện mã hiệu thiếu" & vbCrLf &
                       "• Kiểm tra đơn giá bất thường" & vbCrLf &
                       "• Phân tích cơ cấu chi phí" & vbCrLf & vbCrLf &
                       "Dùng nút 🔍 Kiểm tra hoặc 📊 Báo cáo bên dưới," & vbCrLf &
                       "hoặc gõ @ để xem prompt gợi ý!")
    End Sub

#Region "UI Init"

    Private Sub InitializeUI()
        Me.Text = "🤖 AI Trợ Lý Dự Toán"
        Me.Size = New Size(500, 700)
        Me.MinimumSize = New Size(400, 500)
        Me.StartPosition = FormStartPosition.Manual
        Me.BackColor = BG_COLOR
        Me.ForeColor = TEXT_COLOR
        Me.Font = New Font("Segoe UI", 10)
        Me.FormBorderStyle = FormBorderStyle.SizableToolWindow
        Me.ShowInTaskbar = False

        Dim workArea As Rectangle = Screen.PrimaryScreen.WorkingArea
        ' Places the window at the bottom-right of the primary screen's working area with a
        ' 10-pixel margin; on a 1920x1040 work area the 500x700 form lands at (1410, 330).
        Me.Location = New Point(workArea.Right - Me.Width - 10, workArea.Bottom - Me.Height - 10)

        ' === TOP BAR ===
        pnlTop = New Panel() With {
            .Dock = DockStyle.Top, .Height = 40,
            .BackColor = PANEL_COLOR, .Padding = New Padding(8, 6, 8, 6)}

        lblStatus = New Label() With {
            .Text = "Sẵn sàng", .Dock = DockStyle.Fill,
            .ForeColor = AI_COLOR, .Font = New Font("Segoe UI", 9),
            .TextAlign = ContentAlignment.MiddleLeft}
        pnlTop.Controls.Add(lblStatus)

        btnSettings = New Button() With {
            .Text = "⚙ API", .Dock = DockStyle.Right, .Width = 70,
            .FlatStyle = FlatStyle.Flat, .BackColor = INPUT_BG,
            .ForeColor = TEXT_COLOR, .Font = New Font("Segoe UI", 9),
            .Cursor = Cursors.Hand, .Visible = False}
        btnSettings.FlatAppearance.BorderColor = Color.FromArgb(69, 71, 90)
        pnlTop.Controls.Add(btnSettings)

        btnClear = New Button() With {
            .Text = "🗑", .Dock = DockStyle.Right, .Width = 40,
            .FlatStyle = FlatStyle.Flat, .BackColor = INPUT_BG,
            .ForeColor = TEXT_COLOR, .Font = New Font("Segoe UI", 11),
            .Cursor = Cursors.Hand}
        btnClear.FlatAppearance.BorderColor = Color.FromArgb(69, 71, 90)
        pnlTop.Controls.Add(btnClear)

        ' === INPUT ===
        pnlInput = New Panel() With {
            .Dock = DockStyle.Bottom, .Height = 75,
            .BackColor = PANEL_COLOR, .Padding = New Padding(10, 10, 10, 10)}

        btnSend = New Button() With {
            .Text = "Gửi", .Dock = DockStyle.Right, .Width = 65,
            .FlatStyle = FlatStyle.Flat, .BackColor = Color.FromArgb(137, 180, 250),
            .ForeColor = Color.FromArgb(30, 30, 46),
            .Font = New Font("Segoe UI", 10, FontStyle.Bold),
            .Cursor = Cursors.Hand}
        btnSend.FlatAppearance.BorderSize = 0
        pnlInput.Controls.Add(btnSend)

        ' Multiline lets long questions wrap; Enter is intercepted in txtInput_KeyDown so it sends
        ' rather than inserting a line break.
        txtInput = New TextBox() With {
            .Dock = DockStyle.Fill, .BackColor = INPUT_BG,
            .ForeColor = TEXT_COLOR, .Font = New Font("Segoe UI", 12),
            .BorderStyle = BorderStyle.None, .Multiline = True,
            .WordWrap = True}
        pnlInput.Controls.Add(txtInput)

        ' === QUICK ACTIONS ===
        pnlQuickActions = New FlowLayoutPanel() With {
            .Dock = DockStyle.Bottom, .Height = 42,
            .BackColor = BG_COLOR, .Padding = New Padding(8, 6, 8, 6),
            .FlowDirection = FlowDirection.LeftToRight, .WrapContents = False}
        ' AutoSize buttons from CreateQuickButton size to their text, and WrapContents False keeps
        ' them on one row.
        btnKiemTra = CreateQuickButton("🔍 Kiểm tra", Color.FromArgb(250, 179, 135))
        btnBaoCao = CreateQuickButton("📊 Báo cáo", Color.FromArgb(148, 226, 213))
        pnlQuickActions.Controls.Add(btnKiemTra)
        pnlQuickActions.Controls.Add(btnBaoCao)

        ' === CHAT ===
        rtbChat = New RichTextBox() With {
            .Dock = DockStyle.Fill, .BackColor = BG_COLOR,
            .ForeColor = TEXT_COLOR, .Font = New Font("Segoe UI", 10),
            .ReadOnly = True, .BorderStyle = BorderStyle.None,
            .ScrollBars = RichTextBoxScrollBars.Vertical}

        ' === SUGGESTION LIST (floats above input) ===
        lstSuggestions = New ListBox() With {
            .BackColor = PANEL_COLOR, .ForeColor = TEXT_COLOR,
            .Font = New Font("Segoe UI", 10),
            .BorderStyle = BorderStyle.None, .Visible = False,
            .IntegralHeight = False}
        For Each prompt In PRESET_PROMPTS
            lstSuggestions.Items.Add(prompt)
        Next
        ' 24 pixels per item capped at 240; the ten presets give exactly 240. ShowSuggestions
        ' recomputes this each time it opens.
        lstSuggestions.Height = Math.Min(lstSuggestions.Items.Count * 24, 240)
        AddHandler lstSuggestions.Click, AddressOf SuggestionClicked
        AddHandler lstSuggestions.KeyDown, AddressOf SuggestionKeyDown

        ' === ADD ORDER ===
        Me.Controls.Add(lstSuggestions)
        Me.Controls.Add(rtbChat)
        Me.Controls.Add(pnlQuickActions)
        Me.Controls.Add(pnlInput)
        Me.Controls.Add(pnlTop)

        AddHandler Me.Shown, Sub() txtInput.Focus()
    End Sub

    Private Function CreateQuickButton(text As String, foreColor As Color) As Button
        Dim btn As New Button() With {
            .Text = text, .FlatStyle = FlatStyle.Flat,
            .BackColor = BTN_QUICK_BG, .ForeColor = foreColor,
            .Font = New Font("Segoe UI", 9, FontStyle.Bold),
            .Cursor = Cursors.Hand, .AutoSize = True,
            .Padding = New Padding(6, 2, 6, 2),
            .Margin = New Padding(3, 0, 3, 0)}
        btn.FlatAppearance.BorderColor = Color.FromArgb(100, 105, 120)
        btn.FlatAppearance.BorderSize = 1
        Return btn
    End Function

#End Region

#Region "Send Logic"

    ''' <summary>
    ''' Sends prompt to the AI while showing displayText in the chat, so the quick buttons can post
    ''' a short label for a long instruction.
    ''' </summary>
    Private Sub SendDirectPrompt(prompt As String, displayText As String)
        AppendUserMessage(displayText)
        ' Input and all send buttons are disabled so a second request cannot be started from them;
        ' they are re-enabled only in the Invoke callback after the answer arrives.
        txtInput.Enabled = False
        btnSend.Enabled = False
        btnKiemTra.Enabled = False
        btnBaoCao.Enabled = False
        lblStatus.Text = "🔄 Đang phân tích..."
        lblStatus.ForeColor = Color.FromArgb(250, 179, 135)
        ' The grid is serialised here, on the UI thread, before the worker starts, because a
        ' worker thread must not touch the DataGridView.
        Dim csvData As String = _aiAssistant.Data123ToCSV(_data123)

        ' AskAI runs on this worker; its answer goes through Me.Invoke because the RichTextBox and
        ' buttons may only be updated on the UI thread.
        Dim t As New Thread(Sub()
                                Dim answer = _aiAssistant.AskAI(prompt, csvData)
                                Me.Invoke(Sub()
                                              AppendAIMessage(answer)
                                              txtInput.Enabled = True
                                              btnSend.Enabled = True
                                              btnKiemTra.Enabled = True
                                              btnBaoCao.Enabled = True
                                              lblStatus.Text = "✅ Sẵn sàng"
                                              lblStatus.ForeColor = AI_COLOR
                                              txtInput.Focus()
                                          End Sub)
                            End Sub)
        ' A background thread does not keep the process alive if the application exits while a
        ' request is pending.
        t.IsBackground = True
        t.Start()
    End Sub

    ''' <summary>
    ''' Whitespace-only input is dropped; otherwise the box is cleared before sending and the same
    ''' text is used as both prompt and chat display.
    ''' </summary>
    Private Sub SendQuestion()
        Dim question As String = txtInput.Text.Trim()
        If String.IsNullOrEmpty(question) Then Return
        txtInput.Clear()
        SendDirectPrompt(question, question)
    End Sub

#End Region

#Region "Suggestion Popup"

    ''' <summary>
    ''' Matches the list width to the input panel minus its padding and stacks it just above the
    ''' quick-action bar; with pnlInput.Top at 580, a 42-pixel bar and a 240-pixel list, its top is
    ''' 298.
    ''' </summary>
    Private Sub ShowSuggestions()
        lstSuggestions.Width = pnlInput.Width - 20
        lstSuggestions.Height = Math.Min(lstSuggestions.Items.Count * 24, 240)
        lstSuggestions.Location = New Point(10, pnlInput.Top - pnlQuickActions.Height - lstSuggestions.Height)
        lstSuggestions.BringToFront()
        lstSuggestions.Visible = True
        ' Pre-selecting the first item lets Enter pick it straight after the Down arrow moves
        ' focus here.
        lstSuggestions.SelectedIndex = 0
    End Sub

    Private Sub HideSuggestions()
        lstSuggestions.Visible = False
    End Sub

    Private Sub SuggestionClicked(sender As Object, e As EventArgs)
        If lstSuggestions.SelectedItem IsNot Nothing Then
            ' Setting Text raises txtInput_TextChanged, which already hides the list since the
            ' text is non-empty and does not end in @.
            txtInput.Text = lstSuggestions.SelectedItem.ToString()
            HideSuggestions()
            txtInput.Focus()
            txtInput.SelectionStart = txtInput.Text.Length
        End If
    End Sub

    ''' <summary>
    ''' Enter reuses the click path; SuppressKeyPress stops the key from also reaching the control
    ''' as a character.
    ''' </summary>
    Private Sub SuggestionKeyDown(sender As Object, e As KeyEventArgs)
        If e.KeyCode = Keys.Enter Then
            SuggestionClicked(sender, e)
            e.SuppressKeyPress = True
        ElseIf e.KeyCode = Keys.Escape Then
            HideSuggestions()
            txtInput.Focus()
            e.SuppressKeyPress = True
        End If
    End Sub

#End Region

#Region "Chat Rendering"

    Private Sub AppendAIMessage(text As String)
        rtbChat.SelectionStart = rtbChat.TextLength
        rtbChat.SelectionColor = ACCENT_COLOR
        rtbChat.SelectionFont = New Font("Segoe UI", 9, FontStyle.Bold)
        rtbChat.AppendText("🤖 AI:" & vbCrLf)
        RenderMarkdown(text)
        rtbChat.AppendText(vbCrLf)
        rtbChat.ScrollToCaret()
    End Sub

    Private Sub RenderMarkdown(text As String)
        ' Splitting on both LF and CR with empty entries removed keeps CRLF from doubling lines,
        ' but it also drops blank lines from the reply.
        Dim lines() As String = text.Split(New String() {vbLf, vbCr}, StringSplitOptions.RemoveEmptyEntries)
        For Each line As String In lines
            Dim trimmed As String = line.Trim()
            ' ### is tested before ## and # because those prefixes also match longer ones;
            ' TrimStart removes every leading #, so '## Total' renders as 'Total' in 11-point
            ' bold.
            If trimmed.StartsWith("###") Then
                AppendFormatted(trimmed.TrimStart("#"c).Trim(), New Font("Segoe UI", 10, FontStyle.Bold), USER_COLOR)
            ElseIf trimmed.StartsWith("##") Then
                AppendFormatted(trimmed.TrimStart("#"c).Trim(), New Font("Segoe UI", 11, FontStyle.Bold), USER_COLOR)
            ElseIf trimmed.StartsWith("#") Then
                AppendFormatted(trimmed.TrimStart("#"c).Trim(), New Font("Segoe UI", 11, FontStyle.Bold), ACCENT_COLOR)
            Else
                ParseBoldLine(trimmed)
            End If
            rtbChat.AppendText(vbCrLf)
        Next
    End Sub

    ''' <summary>
    ''' Splits a line on ** pairs: 'a **b** c' appends 'a ' normal, 'b' bold in the highlight
    ''' colour, then ' c' normal. An unmatched ** and everything after it stay plain text.
    ''' </summary>
    Private Sub ParseBoldLine(line As String)
        Dim normalFont As New Font("Segoe UI", 10)
        Dim boldFont As New Font("Segoe UI", 10, FontStyle.Bold)
        Dim pos As Integer = 0
        While pos < line.Length
            Dim boldStart As Integer = line.IndexOf("**", pos)
            If boldStart >= 0 Then
                If boldStart > pos Then
                    AppendFormatted(line.Substring(pos, boldStart - pos), normalFont, TEXT_COLOR)
                End If
                ' Searching from boldStart + 2 stops the opening marker from matching itself;
                ' '****' yields an empty bold run and advances past all four characters.
                Dim boldEnd As Integer = line.IndexOf("**", boldStart + 2)
                If boldEnd > boldStart Then
                    Dim boldText As String = line.Substring(boldStart + 2, boldEnd - boldStart - 2)
                    AppendFormatted(boldText, boldFont, Color.FromArgb(250, 227, 176))
                    pos = boldEnd + 2
                Else
                    AppendFormatted(line.Substring(boldStart), normalFont, TEXT_COLOR)
                    pos = line.Length
                End If
            Else
                AppendFormatted(line.Substring(pos), normalFont, TEXT_COLOR)
                pos = line.Length
            End If
        End While
    End Sub

    ''' <summary>
    ''' Moving the selection to the end before setting font and colour makes them apply to the text
    ''' appended next, not to existing text.
    ''' </summary>
    Private Sub AppendFormatted(text As String, font As Font, color As Color)
        rtbChat.SelectionStart = rtbChat.TextLength
        rtbChat.SelectionFont = font
        rtbChat.SelectionColor = color
        rtbChat.AppendText(text)
    End Sub

    Private Sub AppendUserMessage(text As String)
        rtbChat.SelectionStart = rtbChat.TextLength
        rtbChat.SelectionColor = USER_COLOR
        rtbChat.SelectionFont = New Font("Segoe UI", 9, FontStyle.Bold)
        rtbChat.AppendText("👤 Bạn:" & vbCrLf)
        rtbChat.SelectionColor = Color.White
        rtbChat.SelectionFont = New Font("Segoe UI", 10)
        rtbChat.AppendText(text & vbCrLf & vbCrLf)
        rtbChat.ScrollToCaret()
    End Sub

#End Region

#Region "Events"

    Private Sub btnSend_Click(sender As Object, e As EventArgs) Handles btnSend.Click
        HideSuggestions()
        SendQuestion()
    End Sub

    ''' <summary>
    ''' While the list is open, Down hands focus to it and Escape closes it; other keys fall
    ''' through.
    ''' </summary>
    Private Sub txtInput_KeyDown(sender As Object, e As KeyEventArgs) Handles txtInput.KeyDown
        ' If suggestion list is visible, let it handle arrow keys
        If lstSuggestions.Visible Then
            If e.KeyCode = Keys.Down Then
                lstSuggestions.Focus()
                e.SuppressKeyPress = True
                Return
            ElseIf e.KeyCode = Keys.Escape Then
                HideSuggestions()
                e.SuppressKeyPress = True
                Return
            End If
        End If
        ' Only KeyCode is checked, so Enter with Shift or Ctrl also sends; suppressing the key
        ' press keeps the multiline box from inserting a newline.
        If e.KeyCode = Keys.Enter Then
            e.SuppressKeyPress = True
            HideSuggestions()
            SendQuestion()
        End If
    End Sub

    Private Sub txtInput_TextChanged(sender As Object, e As EventArgs) Handles txtInput.TextChanged
        ' Typing @ at the end removes every trailing @ ('abc@@' becomes 'abc') and opens the list;
        ' the reassignment re-enters this handler, but by then the text no longer ends in @.
        If txtInput.Text.EndsWith("@") Then
            txtInput.Text = txtInput.Text.TrimEnd("@"c)
            txtInput.SelectionStart = txtInput.Text.Length
            ShowSuggestions()
        ElseIf lstSuggestions.Visible AndAlso txtInput.Text.Length > 0 Then
            HideSuggestions()
        End If
    End Sub

    ''' <summary>
    ''' Quick buttons send the fixed prompt constants below while only the short label appears in
    ''' the chat.
    ''' </summary>
    Private Sub btnKiemTra_Click(sender As Object, e As EventArgs) Handles btnKiemTra.Click
        SendDirectPrompt(PROMPT_KIEM_TRA, "🔍 Kiểm tra toàn bộ bảng dự toán")
    End Sub

    Private Sub btnBaoCao_Click(sender As Object, e As EventArgs) Handles btnBaoCao.Click
        SendDirectPrompt(PROMPT_BAO_CAO, "📊 Báo cáo tổng hợp dự toán")
    End Sub

    Private Sub btnClear_Click(sender As Object, e As EventArgs) Handles btnClear.Click
        ' Clearing also drops all formatting; the confirmation is posted as an AI message so the
        ' box is not left blank.
        rtbChat.Clear()
        AppendAIMessage("Đã xóa lịch sử. Hãy hỏi tôi!")
    End Sub

    Private Sub btnSettings_Click(sender As Object, e As EventArgs) Handles btnSettings.Click
    End Sub

    ''' <summary>
    ''' A user close is cancelled and the form hidden, so the same instance and its chat history can
    ''' be shown again; closes for other reasons proceed normally.
    ''' </summary>
    Protected Overrides Sub OnFormClosing(e As FormClosingEventArgs)
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Me.Hide()
        End If
        MyBase.OnFormClosing(e)
    End Sub

#End Region

    ''' <summary>
    ''' Sent as-is by btnKiemTra_Click; the numbered list sets out what the model is asked to check.
    ''' </summary>
    Private Const PROMPT_KIEM_TRA As String =
        "Hãy kiểm tra toàn bộ bảng dự toán và phát hiện tất cả lỗi:" & vbCrLf &
        "1. Mã hiệu trùng lặp" & vbCrLf &
        "2. Dòng có khối lượng = 0 (thiếu dữ liệu)" & vbCrLf &
        "3. Sai đơn vị (VD: dùng m3 thay vì m2)" & vbCrLf &
        "4. Đơn giá bất thường (quá cao hoặc quá thấp so với thị trường)" & vbCrLf &
        "5. Công tác bị THIẾU theo quy trình thi công:" & vbCrLf &
        "   - Có xây tường mà thiếu tô trát?" & vbCrLf &
        "   - Có móng mà thiếu đào đắp?" & vbCrLf &
        "   - Có bê tông mà thiếu ván khuôn?" & vbCrLf &
        "   - Có lát nền mà thiếu lót cát?" & vbCrLf &
        "6. Lỗi chính tả trong tên công việc" & vbCrLf &
        "Liệt kê từng lỗi kèm số dòng và đề xuất sửa."

    ''' <summary>
    ''' Sent as-is by btnBaoCao_Click; unlike free questions, this text is never shown in the chat.
    ''' </summary>
    Private Const PROMPT_BAO_CAO As String =
        "Hãy tạo báo cáo tổng hợp bảng dự toán:" & vbCrLf &
        "1. TỔNG KHỐI LƯỢNG theo nhóm: Bê tông (m³), Ván khuôn (m²), Thép (kg/tấn), Xây gạch (m³), Tô trát (m²), Lát gạch (m²), Sơn (m²)" & vbCrLf &
        "2. TỔNG CHI PHÍ và tỷ trọng (%) từng nhóm công việc" & vbCrLf &
        "3. PHÂN TÍCH: nhóm nào chiếm tỷ trọng cao bất thường? So sánh với mức trung bình ngành" & vbCrLf &
        "4. GỢI Ý tối ưu: thay vật liệu rẻ hơn, phương án thi công tiết kiệm" & vbCrLf &
        "5. ĐƠN GIÁ m² sàn xây dựng (tổng chi phí / tổng diện tích sàn nếu có)" & vbCrLf &
        "Trình bày dạng bảng, có số liệu cụ thể."

End Class
