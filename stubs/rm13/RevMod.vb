' Stand-in for rm13.exe, the rev-mod tool that belriLia's RevModWorker runs in the game's Lua assets folder as
'   rm13.exe -insert <lua file> <rev-mod file>
' RevModWorker names the game's Lua asset (LuaFile) first and the mod's .rmc command file (WorkingFile, copied
' beside it and deleted again afterwards) second, so the .rmc file's script is inserted into the Lua file:
' appended at its end, on a line of its own.
' Exit code 0 on success, 1 on failure (other arguments, a missing file).
Module RevMod

    Function Main(args() As String) As Integer
        Try
            If args.Length <> 3 OrElse args(0).ToLower <> "-insert" Then
                Throw New ArgumentException("usage: rm13 -insert <lua file> <rev-mod file>")
            End If
            Dim script As String = File.ReadAllText(args(2))
            Dim lua As String = File.ReadAllText(args(1))
            File.AppendAllText(args(1), If(lua = "" OrElse lua.EndsWith(vbLf), "", vbCrLf) & script)
            Return 0
        Catch ex As Exception
            Console.Error.WriteLine("rm13: " & ex.Message)
            Return 1
        End Try
    End Function

End Module
