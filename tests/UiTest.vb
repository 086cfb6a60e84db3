' Helpers for tests that drive the program's windows under Xvfb.
Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Module UiTest
    ''' <summary>What each window handled by Drive showed: its title and, for a message box, its text.</summary>
    Public ReadOnly Shown As New List(Of String)

    ''' <summary>
    ''' Runs an action that opens modal windows, handing each new one, in order, to the next step.
    ''' Fails if a step is left over or throws.
    ''' </summary>
    Sub Drive(action As Action, ParamArray steps As Action(Of Form)())
        Dim queue As New Queue(Of Action(Of Form))(steps)
        ' Windows handled so far: False while a step works on one, True once its step has left it
        ' open and unanswered, when it can take a later step.
        Dim again As New Dictionary(Of Form, Boolean)
        Dim failure As Exception = Nothing
        Dim timer As New Timer With {.Interval = 50}
        Dim deadline = Date.Now.AddSeconds(30)
        AddHandler timer.Tick, Sub()
                                   ' A window no step closes would wait for ever: past the deadline every one is closed.
                                   If Date.Now > deadline OrElse failure IsNot Nothing Then
                                       For Each stuck In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Modal).ToList
                                           stuck.Close()
                                       Next
                                   End If
                                   If queue.Count = 0 Then Return
                                   Dim f = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(x) x.Modal AndAlso x.Visible AndAlso (Not again.ContainsKey(x) OrElse again(x)))
                                   If f Is Nothing Then Return
                                   again(f) = False
                                   Dim before = f.DialogResult
                                   Dim text = TryCast(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)?.GetValue(f), String)
                                   Shown.Add(f.Text & If(text Is Nothing, "", ": " & text))
                                   Dim [step] = queue.Dequeue()
                                   f.BeginInvoke(Sub()
                                                     Try
                                                         [step](f)
                                                     Catch ex As Exception
                                                         failure = If(failure, ex)
                                                     End Try
                                                     again(f) = f.Visible AndAlso f.DialogResult = before
                                                 End Sub)
                               End Sub
        Shown.Clear()
        timer.Start()
        Try
            action()
        Finally
            timer.Dispose()
        End Try
        If failure IsNot Nothing Then Throw New Exception("A step failed", failure)
        Assert.True(queue.Count = 0, "Windows expected but not shown: " & queue.Count & "; shown: " & String.Join(" | ", Shown))
    End Sub

    ''' <summary>A step that answers a message box with one of its buttons.</summary>
    Function Reply(result As DialogResult) As Action(Of Form)
        Return Sub(f) f.DialogResult = result
    End Function

    ''' <summary>A step that types a file name into an open or save dialog and accepts it.</summary>
    Function ChooseFile(path As String) As Action(Of Form)
        Return Sub(f)
                   AllControls(f).OfType(Of ComboBox).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown AndAlso c.GetType() Is GetType(ComboBox)).Text = path
                   AllControls(f).OfType(Of Button).First(Function(b) b.Text = "Save" OrElse b.Text = "Open").PerformClick()
               End Sub
    End Function

    ''' <summary>A step that runs something on a window of type T and then closes it.</summary>
    Function Use(Of T As Form)(act As Action(Of T)) As Action(Of Form)
        Return Sub(f)
                   act(DirectCast(f, T))
                   If Not f.IsDisposed AndAlso f.Visible Then f.Close()
               End Sub
    End Function

    ''' <summary>Closes every window a test left open.</summary>
    Sub CloseWindows()
        For Each f In Application.OpenForms.Cast(Of Form).ToList
            f.Close()
        Next
    End Sub

    ''' <summary>Points the account and mail settings at the stand-ins that tests/run.sh starts on this machine.</summary>
    Sub UseStandIns()
        With Global.Estimate.My.MySettings.Default
            .Item("AccountServer") = "http://127.0.0.1:5080/"
            .Item("MailHost") = "127.0.0.1"
            .Item("MailPort") = 2525
            .Item("MailSsl") = False
        End With
    End Sub

    Function AllControls(c As Control) As IEnumerable(Of Control)
        Return c.Controls.Cast(Of Control).SelectMany(Function(x) {x}.Concat(AllControls(x)))
    End Function

    ''' <summary>A member of an object by name, private or not (a control, a field, a property).</summary>
    Function Member(Of T)(o As Object, name As String) As T
        Const all = BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance
        Dim p = o.GetType().GetProperty(name, all)
        Return DirectCast(If(p IsNot Nothing, p.GetValue(o), o.GetType().GetField(name, all).GetValue(o)), T)
    End Function

    ''' <summary>Clicks a button or menu item as a user does, whichever tab it sits on.</summary>
    Sub Press(item As Object)
        item.GetType().GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(item, {EventArgs.Empty})
    End Sub

    ''' <summary>A fresh folder under the temp folder.</summary>
    Function TempFolder() As String
        Dim d = Path.Combine(Path.GetTempPath(), "estimate-tests", Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(d)
        Return d
    End Function
End Module
