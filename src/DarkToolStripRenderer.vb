' Replaces the professional renderer's drawing for toolstrips and menus with a navy gradient strip
' and flat, accent-outlined item states. The strip background is painted first, over the affected
' bounds. Each item override then fills only its own item-local rectangle, so any state an
' override leaves undrawn shows what was painted beneath it. Text colour is changed before the
' base class draws the text, and the strip border is never drawn.
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms

''' <summary>
''' Custom renderer giving toolstrips and menu strips a cohesive dark look
''' with accent-coloured hot / pressed states.
''' </summary>
Public Class DarkToolStripRenderer
    Inherits ToolStripProfessionalRenderer

    Private Shared ReadOnly BG_DARK As Color = Color.FromArgb(30, 34, 42)
    Private Shared ReadOnly BG_MEDIUM As Color = Color.FromArgb(40, 46, 56)
    Private Shared ReadOnly BG_LIGHT As Color = Color.FromArgb(55, 63, 77)
    Private Shared ReadOnly ACCENT As Color = Color.FromArgb(0, 122, 204)
    Private Shared ReadOnly ACCENT_HOVER As Color = Color.FromArgb(28, 151, 234)
    Private Shared ReadOnly TEXT_PRIMARY As Color = Color.FromArgb(220, 225, 235)
    Private Shared ReadOnly TEXT_SECONDARY As Color = Color.FromArgb(150, 160, 175)
    Private Shared ReadOnly SEPARATOR_COLOR As Color = Color.FromArgb(65, 75, 90)
    Private Shared ReadOnly BORDER_COLOR As Color = Color.FromArgb(70, 80, 95)

    Protected Overrides Sub OnRenderToolStripBackground(e As ToolStripRenderEventArgs)
        ' Vertical mode runs the gradient from BG_DARK at the top edge to BG_MEDIUM at the bottom.
        Using br = New LinearGradientBrush(e.AffectedBounds, BG_DARK, BG_MEDIUM, LinearGradientMode.Vertical)
            e.Graphics.FillRectangle(br, e.AffectedBounds)
        End Using
    End Sub

    Protected Overrides Sub OnRenderMenuItemBackground(e As ToolStripItemRenderEventArgs)
        ' Item graphics use item coordinates, so the rectangle starts at the origin rather than at
        ' the item's position in the strip.
        Dim r As New Rectangle(Point.Empty, e.Item.Size)
        ' Pressed wins over hover: a pressed item gets the solid accent fill and a hovered one the
        ' lighter grey, and both get the accent outline. The outline is inset to stay inside the
        ' item, e.g. a 100×22 item is outlined from x=1 to x=98 and y=0 to y=21.
        If e.Item.Selected OrElse e.Item.Pressed Then
            Using br = New SolidBrush(If(e.Item.Pressed, ACCENT, BG_LIGHT))
                e.Graphics.FillRectangle(br, r)
            End Using
            Using pen = New Pen(ACCENT, 1)
                e.Graphics.DrawRectangle(pen, 1, 0, r.Width - 3, r.Height - 1)
            End Using
        End If
    End Sub

    Protected Overrides Sub OnRenderButtonBackground(e As ToolStripItemRenderEventArgs)
        Dim btn = TryCast(e.Item, ToolStripButton)
        ' Only ToolStripButton items are handled. For any other item this override returns without
        ' drawing, and the base renderer is not called.
        If btn Is Nothing Then Return
        Dim r As New Rectangle(Point.Empty, e.Item.Size)
        ' Checked and pressed buttons share the solid accent fill with no outline. A button that
        ' is only hovered gets the grey fill and the same inset outline as menu items.
        If btn.Checked OrElse btn.Pressed Then
            Using br = New SolidBrush(ACCENT) : e.Graphics.FillRectangle(br, r) : End Using
        ElseIf btn.Selected Then
            Using br = New SolidBrush(BG_LIGHT) : e.Graphics.FillRectangle(br, r) : End Using
            Using pen = New Pen(ACCENT, 1) : e.Graphics.DrawRectangle(pen, 1, 0, r.Width - 3, r.Height - 1) : End Using
        End If
    End Sub

    Protected Overrides Sub OnRenderItemBackground(e As ToolStripItemRenderEventArgs)
        ' Do not draw the default base background for ToolStripLabel
        If TypeOf e.Item Is ToolStripLabel Then
            Dim r As New Rectangle(Point.Empty, e.Item.Size)
            ' A label gets the hover look only while it is selected, and an unselected label draws
            ' nothing. Non-label items fall through to the base renderer below.
            If e.Item.Selected Then
                Using br = New SolidBrush(BG_LIGHT) : e.Graphics.FillRectangle(br, r) : End Using
                Using pen = New Pen(ACCENT, 1)
                    Dim innerRect As New Rectangle(1, 0, r.Width - 3, r.Height - 1)
                    e.Graphics.DrawRectangle(pen, innerRect)
                End Using
            End If
            Return
        End If
        MyBase.OnRenderItemBackground(e)
    End Sub

    Protected Overrides Sub OnRenderSeparator(e As ToolStripSeparatorRenderEventArgs)
        Dim r As New Rectangle(Point.Empty, e.Item.Size)
        ' Vertical lines leave 4 px at the top and 5 at the bottom. Horizontal lines start at
        ' x=30, e.g. a 200×6 separator gives y=3 and a line from x=30 to x=196.
        If e.Vertical Then
            Dim x = r.Width \ 2
            Using pen = New Pen(SEPARATOR_COLOR)
                e.Graphics.DrawLine(pen, x, 4, x, r.Height - 5)
            End Using
        Else
            Dim y = r.Height \ 2
            Using pen = New Pen(SEPARATOR_COLOR)
                e.Graphics.DrawLine(pen, 30, y, r.Width - 4, y)
            End Using
        End If
    End Sub

    Protected Overrides Sub OnRenderItemText(e As ToolStripItemTextRenderEventArgs)
        ' Only the colour is changed here; the base renderer still lays out and draws the text.
        e.TextColor = If(e.Item.Selected OrElse e.Item.Pressed, Color.White, TEXT_PRIMARY)
        MyBase.OnRenderItemText(e)
    End Sub

    Protected Overrides Sub OnRenderDropDownButtonBackground(e As ToolStripItemRenderEventArgs)
        Dim r As New Rectangle(Point.Empty, e.Item.Size)
        ' An unselected drop-down button draws no fill, so the strip background shows through.
        If e.Item.Selected Then
            Using br = New SolidBrush(BG_LIGHT) : e.Graphics.FillRectangle(br, r) : End Using
        End If
    End Sub

    Protected Overrides Sub OnRenderImageMargin(e As ToolStripRenderEventArgs)
        Using br = New SolidBrush(BG_MEDIUM)
            e.Graphics.FillRectangle(br, e.AffectedBounds)
        End Using
    End Sub

    ''' <summary>
    ''' Left empty so that no border is drawn around any strip.
    ''' </summary>
    Protected Overrides Sub OnRenderToolStripBorder(e As ToolStripRenderEventArgs)
    End Sub

    Protected Overrides Sub OnRenderOverflowButtonBackground(e As ToolStripItemRenderEventArgs)
        Dim r As New Rectangle(Point.Empty, e.Item.Size)
        Using br = New SolidBrush(BG_MEDIUM)
            e.Graphics.FillRectangle(br, r)
        End Using
    End Sub
End Class
