Imports System.Reflection
Imports System.Threading

''' <summary>
''' Runs each test body on its own STA thread, as a tool's UI thread, and reaches the designer's
''' parts of a control by name.
''' </summary>
Module Views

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

    ''' <summary>Pumps the message loop until the condition holds or the time runs out.</summary>
    Function WaitFor(ByVal condition As Func(Of Boolean), Optional ByVal ms As Integer = 8000) As Boolean
        Dim stopAt As Date = Date.Now.AddMilliseconds(ms)
        Do Until condition()
            If Date.Now > stopAt Then Return False
            Application.DoEvents()
            Thread.Sleep(10)
        Loop
        Return True
    End Function

    Function Part(Of T As Control)(ByVal owner As Control, ByVal name As String) As T
        Return CType(owner.Controls.Find(name, True)(0), T)
    End Function

    ''' <summary>Raises the control's own OnClick, OnMouseDown and the like.</summary>
    Sub Raise(ByVal c As Control, ByVal handler As String, ByVal e As EventArgs)
        GetType(Control).GetMethod(handler, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {e})
    End Sub

    Function Host(ByVal c As Control) As Form
        Dim f As New Form With {.ClientSize = New Size(1024, 640)}
        f.Controls.Add(c)
        f.Show()
        Application.DoEvents()
        Return f
    End Function

End Module
