' Stand-in for the user32 window functions SetParent, GetWindowRect (called as GetWindow, the name
' i68Functions gave it) and MoveWindow that i68Functions.StartDosProcess calls to place the command
' shell's window inside a tool's window: same parameters, working on this program's own windows
' (found by Control.FromHandle). A handle of no window here, such as the command shell stand-in's
' (it has none), gives 0, as user32 does for a handle that is not a window.

Friend Module User32

    ''' <summary>
    ''' Makes the window hWndNewParent the parent of hWndChild (a form becomes a child window);
    ''' returns the previous parent's handle, 0 when it had none or on failure.
    ''' </summary>
    Function SetParent(ByVal hWndChild As IntPtr, ByVal hWndNewParent As IntPtr) As Int32
        Dim child As Control = Control.FromHandle(hWndChild)
        If child Is Nothing Then Return 0
        Dim previous As Control = child.Parent
        If TypeOf child Is Form Then CType(child, Form).TopLevel = False
        child.Parent = Control.FromHandle(hWndNewParent)
        Return If(previous Is Nothing, 0, previous.Handle.ToInt32())
    End Function

    ''' <summary>
    ''' Fills lpRect with the window's screen edges in RECT order: left, top, right, bottom land
    ''' in X, Y, Width and Height. Returns 0 for a handle of no window.
    ''' </summary>
    Function GetWindow(ByVal hwnd As IntPtr, ByRef lpRect As Rectangle) As Int32
        Dim window As Control = Control.FromHandle(hwnd)
        If window Is Nothing Then Return 0
        Dim edges As Rectangle = If(window.Parent Is Nothing, window.Bounds, window.Parent.RectangleToScreen(window.Bounds))
        lpRect = New Rectangle(edges.Left, edges.Top, edges.Right, edges.Bottom)
        Return 1
    End Function

    ''' <summary>
    ''' Moves and sizes the window (a child window within its parent's client area); repaints it
    ''' when bRepaint is not 0. Returns 0 for a handle of no window.
    ''' </summary>
    Function MoveWindow(ByVal hwnd As Int32, ByVal x As Int32, ByVal y As Int32, ByVal nWidth As Int32, ByVal nHeight As Int32, ByVal bRepaint As Int32) As Int32
        Dim window As Control = Control.FromHandle(New IntPtr(hwnd))
        If window Is Nothing Then Return 0
        window.SetBounds(x, y, nWidth, nHeight)
        If bRepaint <> 0 Then window.Refresh()
        Return 1
    End Function

End Module
