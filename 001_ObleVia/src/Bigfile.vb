''' <summary>
''' Two plain data holders with no behaviour: one pairs a name with a Boolean flag, the other groups
''' several arrays and counters.
''' </summary>
Public Class BhStatusfile
    Public name As String = ""
    Public status As Boolean = False

End Class

Public Class Bigfile
    Public bigsizes As Integer
    Public anzahl As Integer = 0
    ''' <summary>
    ''' These arrays start as Nothing, so they must be allocated before indexing.
    ''' </summary>
    Public name() As String
    Public hashwert() As UInt64
    Public size() As Integer
    Public uncsize() As Integer
    Public offset() As Integer
    Public hashsave As Boolean = False
End Class
