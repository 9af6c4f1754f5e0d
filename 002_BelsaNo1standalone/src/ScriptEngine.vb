Public Class ScriptEngine
    Shared Sub Parse(thecode As String)
        Try
            Dim code As String = thecode.Replace("$nothing", vbNullString)
            My.Computer.FileSystem.WriteAllText("scriptOutput.script", code & Environment.NewLine, True)
            If code.StartsWith("MBox:warning") Then
                Dim vars() As String = code.Split(""""c)
                MsgBox(vars(1).Replace("\n", Environment.NewLine), MsgBoxStyle.Exclamation, vars(3).Replace("$nothing", vbNullString))
            End If
            If code.StartsWith("MBox:error") Then
                Dim vars() As String = code.Split(""""c)
                MsgBox(vars(1).Replace("\n", Environment.NewLine), MsgBoxStyle.Critical, vars(3).Replace("$nothing", vbNullString))
            End If
            If code.StartsWith("MBox:info") Then
                Dim vars() As String = code.Split(""""c)
                MsgBox(vars(1).Replace("\n", Environment.NewLine), MsgBoxStyle.Information, vars(3).Replace("$nothing", vbNullString))
            End If
            If code.StartsWith("MBox:question") Then
                Dim vars() As String = code.Split(""""c)
                MsgBox(vars(1).Replace("\n", Environment.NewLine), MsgBoxStyle.Question, vars(3).Replace("$nothing", vbNullString))
            End If
            If code.StartsWith("addWordToFilter(") Then
                Try
                    Dim vars() As String = code.Split(""""c)
                    My.Computer.FileSystem.WriteAllText("webfilter.cfg", Environment.NewLine & vars(1), True)
                Catch ex As Exception

                End Try
            End If
            If code.StartsWith("filecreate(") Then
                Try
                    Dim vars() As String = code.Split(""""c)
                    IO.File.Create(vars(1)).Close()
                Catch ex As Exception

                End Try
            End If
            If code.StartsWith("fappend(") Then
                Try
                    Dim vars() As String = code.Split(""""c)
                    My.Computer.FileSystem.WriteAllText(vars(1), vars(3).Replace("$newline", Environment.NewLine), True)
                Catch ex As Exception

                End Try
            End If
            If code.StartsWith("fwrite(") Then
                Try
                    Dim vars() As String = code.Split(""""c)
                    My.Computer.FileSystem.WriteAllText(vars(1), vars(3).Replace("$newline", Environment.NewLine), False)
                Catch ex As Exception

                End Try
            End If
            If code.StartsWith("dircreate(") Then
                Try
                    Dim vars() As String = code.Split(""""c)
                    IO.Directory.CreateDirectory(vars(1))
                Catch ex As Exception

                End Try
            End If
            If code.StartsWith("fkill(") Then
                Try
                    Dim vars() As String = code.Split(""""c)
                    IO.File.Delete(vars(1))
                Catch ex As Exception

                End Try
            End If
            If code.StartsWith("killdir(") Then
                Try
                    Dim vars() As String = code.Split(""""c)
                    IO.Directory.Delete(vars(1), False)
                Catch ex As Exception

                End Try
            End If
            If code.StartsWith("pwkilldir(") Then
                Try
                    Dim vars() As String = code.Split(""""c)
                    IO.Directory.Delete(vars(1), True)
                Catch ex As Exception

                End Try
            End If
            If code.StartsWith("printf(") Then
                Try
                    Dim vars() As String = code.Split(""""c)
                    Console.WriteLine(vars(1).Replace("\n", Environment.NewLine))
                Catch ex As Exception

                End Try
            End If
            If code.StartsWith("start(") Then
                Dim vars() As String = code.Split(""""c)
                Try
                    Process.Start(vars(1), If(vars.Length > 3, vars(3), ""))
                Catch ex As Exception

                End Try
            End If
            If code.StartsWith("playAudioLP(") Then
                Dim vars() As String = code.Split(""""c)
                Try
                    My.Computer.Audio.Play(vars(1), AudioPlayMode.BackgroundLoop)
                Catch ex As Exception

                End Try
            End If
            If code.StartsWith("playAudio(") Then
                Dim vars() As String = code.Split(""""c)

                Try
                    My.Computer.Audio.Play(vars(1), AudioPlayMode.Background)
                Catch ex As Exception

                End Try

            End If
            If code.StartsWith("#") Then

            End If
        Catch ex As Exception

        End Try
    End Sub

    Shared Sub ParseFile(filename As String)
        Dim lines() As String = IO.File.ReadAllLines(filename)
        For Each line As String In lines
            Parse(line)
        Next
    End Sub
End Class
