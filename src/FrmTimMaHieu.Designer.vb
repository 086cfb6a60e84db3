Partial Class FrmTimMaHieu
    Inherits Form

    Private txtSearch As New TextBox()
    Private dgvResult As New DataGridView()
    Private lblInfo As New Label()

End Class
