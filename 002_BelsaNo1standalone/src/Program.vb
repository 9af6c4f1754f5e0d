Module Program
    Sub Main(args() As String)
        For Each filename As String In args
            ScriptEngine.ParseFile(filename)
        Next
    End Sub
End Module
