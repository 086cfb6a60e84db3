<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Estimate_Main
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.mnuTroGiup = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTacGia = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuTroGiup})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Renderer = New DarkToolStripRenderer()
        Me.MenuStrip1.Size = New System.Drawing.Size(1000, 24)
        Me.MenuStrip1.TabIndex = 0
        '
        'mnuTroGiup
        '
        Me.mnuTroGiup.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuTacGia})
        Me.mnuTroGiup.Name = "mnuTroGiup"
        Me.mnuTroGiup.Text = "Trợ giúp"
        '
        'mnuTacGia
        '
        Me.mnuTacGia.Name = "mnuTacGia"
        Me.mnuTacGia.Text = "Tác giả"
        '
        'Estimate_Main
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = DarkTheme.BG_FORM
        Me.ClientSize = New System.Drawing.Size(1000, 600)
        Me.Controls.Add(Me.MenuStrip1)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "Estimate_Main"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Dự toán xây dựng"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents mnuTroGiup As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTacGia As System.Windows.Forms.ToolStripMenuItem
End Class
