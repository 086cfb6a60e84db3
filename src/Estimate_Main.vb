''' <summary>
''' The program's main window: its menu opens every other window.
''' </summary>
Public Class Estimate_Main

    Private Sub mnuTacGia_Click(sender As Object, e As EventArgs) Handles mnuTacGia.Click
        frm_tacgia.ShowDialog(Me)
    End Sub
End Class
