' Form1 and MsgBox are modal: the tests answer them from inside their message loop, as a user would.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Friend Module Dialog

    ''' <summary>Calls answer with each form that shows on this thread; dispose it once done.</summary>
    Friend Function AnswerEach(answer As Action(Of Form)) As IDisposable
        Dim timer As New Timer With {.Interval = 50}
        Dim answered As Form = Nothing
        AddHandler timer.Tick, Sub()
                                   Dim shown = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(form) form.Visible)
                                   If shown Is Nothing OrElse shown Is answered Then Return
                                   answered = shown
                                   answer(shown)
                               End Sub
        timer.Start()
        Return timer
    End Function

    Friend Sub Press(form As Form, button As String)
        CType(form.Controls(button), Button).PerformClick()
    End Sub

End Module
