''' <summary>
''' Runs code on the UI thread (UiThread.OnUi), where a timer answers each open i68MsgBox.
''' </summary>
Module Ui

    Function Run(Of T)(ByVal body As Func(Of T), Optional ByVal answer As Action(Of i68MsgBox) = Nothing) As T
        Dim result As T = Nothing
        OnUi(Sub()
                 Dim timer As New Windows.Forms.Timer With {.Interval = 100}
                 AddHandler timer.Tick, Sub() Application.OpenForms.OfType(Of i68MsgBox)().ToList().ForEach(answer)
                 timer.Start()
                 Try
                     result = body()
                 Finally
                     timer.Dispose()
                 End Try
             End Sub)
        Return result
    End Function

    ''' <summary>A mouse click on the control, through its own OnClick.</summary>
    Sub Click(ByVal c As Control)
        Raise(c, "OnClick", EventArgs.Empty)
    End Sub

    Function Buttons(ByVal box As Form) As List(Of i68BevelButton)
        Return box.Controls.OfType(Of i68BevelButton)().ToList()
    End Function

    ''' <summary>An answer that clicks the dialog's button with this caption.</summary>
    Function Press(ByVal caption As String) As Action(Of i68MsgBox)
        Return Sub(box) Click(Buttons(box).First(Function(b) b.Text = caption))
    End Function

End Module
