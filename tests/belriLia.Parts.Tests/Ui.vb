Imports System.Reflection
Imports System.Threading

''' <summary>
''' Runs code on its own STA thread, as a tool's UI thread, where a timer answers each open i68MsgBox.
''' </summary>
Module Ui

    Function Run(Of T)(ByVal body As Func(Of T), Optional ByVal answer As Action(Of i68MsgBox) = Nothing) As T
        Dim result As T = Nothing
        Dim failure As Exception = Nothing
        Dim ui As New Thread(
            Sub()
                Dim timer As New Windows.Forms.Timer With {.Interval = 100}
                AddHandler timer.Tick, Sub() Application.OpenForms.OfType(Of i68MsgBox)().ToList().ForEach(answer)
                timer.Start()
                Try
                    result = body()
                Catch ex As Exception
                    failure = ex
                End Try
                timer.Dispose()
            End Sub) With {.IsBackground = True}
        ui.SetApartmentState(ApartmentState.STA)
        ui.Start()
        Assert.True(ui.Join(60000), "the UI thread did not end")
        If failure IsNot Nothing Then Throw New Exception(failure.ToString)
        Return result
    End Function

    ''' <summary>A mouse click on the control, through its own OnClick.</summary>
    Sub Click(ByVal c As Control)
        GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {EventArgs.Empty})
    End Sub

    Function Buttons(ByVal box As Form) As List(Of i68BevelButton)
        Return box.Controls.OfType(Of i68BevelButton)().ToList()
    End Function

    ''' <summary>An answer that clicks the dialog's button with this caption.</summary>
    Function Press(ByVal caption As String) As Action(Of i68MsgBox)
        Return Sub(box) Click(Buttons(box).First(Function(b) b.Text = caption))
    End Function

End Module
