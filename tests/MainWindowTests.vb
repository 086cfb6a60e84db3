Public Class MainWindowTests
    <Fact>
    Sub MainWindowOpensAndCloses()
        Dim main As New Estimate_Main()
        main.Show()
        Application.DoEvents()
        Assert.True(main.Visible)
        Assert.NotNull(main.MainMenuStrip)
        main.Close()
        Assert.True(main.IsDisposed)
    End Sub

    <Fact>
    Sub HelpMenuOpensTheAuthorWindow()
        Using main As New Estimate_Main()
            main.Show()
            Dim shown = CloseModal(Of frm_tacgia)(Sub() main.mnuTacGia.PerformClick())
            Assert.NotNull(shown)
        End Using
    End Sub
End Class
