Imports System.Reflection
Imports System.Threading

''' <summary>
''' Runs a test body on its own STA thread, as a tool's UI thread, and raises a control's own On... members as
''' Windows Forms does for a user's action.
''' </summary>
Module UiThread

    Sub OnUi(ByVal body As Action)
        Dim failure As Exception = Nothing
        Dim ui As New Thread(
            Sub()
                Try
                    body()
                Catch ex As Exception
                    failure = ex
                End Try
            End Sub) With {.IsBackground = True}
        ui.SetApartmentState(ApartmentState.STA)
        ui.Start()
        Assert.True(ui.Join(60000), "the UI thread did not end")
        If failure IsNot Nothing Then Throw New Exception(failure.ToString)
    End Sub

    ''' <summary>Raises the control's own OnClick, OnMouseDown and the like.</summary>
    Sub Raise(ByVal c As Control, ByVal handler As String, ByVal e As EventArgs)
        GetType(Control).GetMethod(handler, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {e})
    End Sub

End Module
