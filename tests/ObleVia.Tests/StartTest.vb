Imports System.Reflection
Imports System.Threading

' O1: the program's own start (My.Application) opens Form1; the expiry check shows its message and closes it once answered.
' A timer on the start's thread answers the box (Mono's MessageBoxForm, its text in msgbox_text) with its OK button.
Public Class StartTest
    <Fact>
    Public Sub StartShowsTheExpiryMessageAndCloses()
        Dim message As String = Nothing
        Dim main As Form = Nothing
        Dim ui As New Thread(
            Sub()
                Dim answer As New Windows.Forms.Timer With {.Interval = 100}
                AddHandler answer.Tick,
                    Sub()
                        For Each box In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.GetType().Name = "MessageBoxForm").ToList()
                            main = Application.OpenForms.OfType(Of ObleVia.Form1)().FirstOrDefault()
                            message = box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box)
                            box.Controls.OfType(Of Button)().First().PerformClick()
                        Next
                    End Sub
                answer.Start()
                GetType(ObleVia.Form1).Assembly.EntryPoint.Invoke(Nothing, {New String() {}})
                answer.Dispose()
            End Sub) With {.IsBackground = True}
        ui.SetApartmentState(ApartmentState.STA)
        ui.Start()
        Assert.True(ui.Join(30000), "the program did not end")
        Assert.Equal("Diese Version ist abgelaufen.", message)
        Assert.True(main.IsDisposed)
    End Sub
End Class
