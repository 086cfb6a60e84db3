' Holds the shared colour palette as read-only module fields and two ApplyDarkTheme overloads that
' restyle a control in place. The DataGridView overload writes colours and fonts straight into the
' grid's style objects: a light body with alternating rows, plus the palette's blue header bar and
' selection colour. The TabControl overload switches the control to owner-draw and hooks
' DrawTab_Dark, which then paints every tab header from the palette on each redraw.
Imports System.Drawing
Imports System.Windows.Forms

''' <summary>
''' Central theme palette for the Dark Excel aesthetic.
''' Uses a deep navy / charcoal background with vivid accent colours.
''' </summary>
Public Module DarkTheme
    ' ── Background layers ──
    Public ReadOnly BG_FORM As Color = Color.FromArgb(37, 42, 52)   ' form background
    Public ReadOnly BG_PANEL As Color = Color.FromArgb(44, 50, 62)   ' panel / side-bar
    Public ReadOnly BG_CONTROL As Color = Color.FromArgb(55, 63, 77)   ' text boxes, combos
    Public ReadOnly BG_GRID As Color = Color.FromArgb(35, 40, 50)   ' grid background
    Public ReadOnly BG_GRID_ALT As Color = Color.FromArgb(42, 48, 58)   ' alternating row
    Public ReadOnly BG_GRID_HEADER As Color = Color.FromArgb(0, 100, 180)  ' header bar

    ' ── Text ──
    Public ReadOnly TEXT_WHITE As Color = Color.FromArgb(220, 225, 235)  ' primary text
    ' Selection background for grids
    Public ReadOnly BG_GRID_SELECTION As Color = Color.FromArgb(0, 122, 204)

    ' ── Accent ──
    Public ReadOnly ACCENT_BLUE As Color = Color.FromArgb(0, 122, 204)  ' bright blue
    Public ReadOnly ACCENT_GREEN As Color = Color.FromArgb(46, 160, 67)   ' confirm / OK

    ''' <summary>Apply the grid theme to any DataGridView instance.</summary>
    Public Sub ApplyDarkTheme(dgv As DataGridView)
        ' Unless header visual styles are turned off, the system theme draws the column headers
        ' and the header colours set below have no effect.
        dgv.EnableHeadersVisualStyles = False
        dgv.BackgroundColor = Color.FromArgb(245, 247, 250) ' soft light background
        dgv.GridColor = Color.FromArgb(210, 215, 225)
        dgv.DefaultCellStyle.BackColor = Color.White
        dgv.DefaultCellStyle.ForeColor = Color.FromArgb(30, 34, 42)
        ' The selection colour has the same value as ACCENT_BLUE, so a selected grid row matches
        ' the selected tab's fill.
        dgv.DefaultCellStyle.SelectionBackColor = BG_GRID_SELECTION
        dgv.DefaultCellStyle.SelectionForeColor = Color.White
        dgv.DefaultCellStyle.Font = New Font("Segoe UI", 9)
        
        ' Every second row takes this slightly darker tint, and the rows in between keep the white
        ' default.
        dgv.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(235, 238, 245)
        dgv.AlternatingRowsDefaultCellStyle.ForeColor = Color.FromArgb(30, 34, 42)
        
        dgv.ColumnHeadersDefaultCellStyle.BackColor = BG_GRID_HEADER
        dgv.ColumnHeadersDefaultCellStyle.ForeColor = Color.White
        dgv.ColumnHeadersDefaultCellStyle.Font = New Font("Segoe UI Semibold", 9)
        dgv.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgv.ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.Single
        
        dgv.RowHeadersDefaultCellStyle.BackColor = Color.FromArgb(235, 238, 245)
        dgv.RowHeadersDefaultCellStyle.ForeColor = Color.FromArgb(30, 34, 42)
        
        dgv.BorderStyle = BorderStyle.None
        dgv.CellBorderStyle = DataGridViewCellBorderStyle.Single
    End Sub

    ''' <summary>Make TabControl headers use the dark palette via owner-draw.</summary>
    Public Sub ApplyDarkTheme(tc As TabControl)
        ' In OwnerDrawFixed mode the control raises DrawItem for each tab instead of drawing the
        ' header text itself, so DrawTab_Dark has to paint all of it.
        tc.DrawMode = TabDrawMode.OwnerDrawFixed
        AddHandler tc.DrawItem, AddressOf DrawTab_Dark
    End Sub

    ''' <summary>
    ''' Runs once per tab header on each repaint. e.Index picks both the page and its header
    ''' rectangle. The tab at SelectedIndex is filled accent blue with bold white text, and the
    ''' other tabs get the control grey with regular light text.
    ''' </summary>
    Private Sub DrawTab_Dark(sender As Object, e As DrawItemEventArgs)
        Dim tab = DirectCast(sender, TabControl)
        Dim page = tab.TabPages(e.Index)
        Dim r = tab.GetTabRect(e.Index)
        Dim selected = (tab.SelectedIndex = e.Index)
        Using bgBrush = New SolidBrush(If(selected, ACCENT_BLUE, BG_CONTROL))
            e.Graphics.FillRectangle(bgBrush, r)
        End Using
        Dim fg = If(selected, Color.White, TEXT_WHITE)
        Using sf = New StringFormat With {
            .Alignment = StringAlignment.Center,
            .LineAlignment = StringAlignment.Center
        }
            ' The font and brush are created for each tab draw and disposed right after, so
            ' nothing is kept between paints.
            Using fgBrush = New SolidBrush(fg), f = New Font("Segoe UI", 9, If(selected, FontStyle.Bold, FontStyle.Regular))
                e.Graphics.DrawString(page.Text, f, fgBrush, r, sf)
            End Using
        End Using
    End Sub
End Module
