' Helpers for tests that drive the program's windows under Xvfb.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Module UiTest
    ''' <summary>Runs an action that shows a modal window, and closes the first open form of type T once it is up; returns that form.</summary>
    Function CloseModal(Of T As Form)(action As Action) As T
        Dim found As T = Nothing
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick, Sub()
                                   found = Application.OpenForms.OfType(Of T)().FirstOrDefault()
                                   If found IsNot Nothing Then
                                       timer.Stop()
                                       found.Close()
                                   End If
                               End Sub
        timer.Start()
        action()
        timer.Dispose()
        Return found
    End Function
End Module
