' Declares nine delegate types, each with the standard sender and EventArgs signature, for events
' about the form's labels, job, status and language changing or its buttons being clicked.
Partial Public Class i68FifaForm

    ''' <summary>
    ''' Because the signatures match System.EventHandler, a method written for EventHandler can
    ''' serve any of these.
    ''' </summary>
    Public Delegate Sub MainLabelChangedEventHandler(sender As Object, e As EventArgs)
    Public Delegate Sub StatusLabelChangedEventHandler(sender As Object, e As EventArgs)
    Public Delegate Sub CurrentJobChangedEventHandler(sender As Object, e As EventArgs)
    Public Delegate Sub CurrentStatusChangedEventHandler(sender As Object, e As EventArgs)
    Public Delegate Sub ApplicationLanguageChangedEventHandler(sender As Object, e As EventArgs)
    Public Delegate Sub FifaFSButtonClickEventHandler(sender As Object, e As EventArgs)
    Public Delegate Sub FifaMasterButtonClickEventHandler(sender As Object, e As EventArgs)
    Public Delegate Sub RevModButtonClickEventHandler(sender As Object, e As EventArgs)
    Public Delegate Sub FlagButtonClickEventHandler(sender As Object, e As EventArgs)

End Class
