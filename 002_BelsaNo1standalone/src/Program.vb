Module Program
    Sub Main(args() As String)
        For Each filename As String In args
            Try
                ScriptEngine.ParseFile(filename)
            Catch ex As Exception
                Console.Error.WriteLine(ex.Message)
                Environment.ExitCode = 1
            End Try
        Next
    End Sub
End Module
