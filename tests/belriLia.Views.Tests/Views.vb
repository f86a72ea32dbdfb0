Imports System.Threading

''' <summary>
''' Waits on the UI thread, reaches the designer's parts of a control by name and hosts a control on a form.
''' </summary>
Module Views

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

    Function Host(ByVal c As Control) As Form
        Dim f As New Form With {.ClientSize = New Size(1024, 640)}
        f.Controls.Add(c)
        f.Show()
        Application.DoEvents()
        Return f
    End Function

End Module
