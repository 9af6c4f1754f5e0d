' One class, so that no two tests change the process's current folder side by side.
Public Class ScriptEngineTests
    Private Shared Function NewFolder() As String
        Environment.CurrentDirectory = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName
        Return Environment.CurrentDirectory
    End Function

    Private Shared Function Output(code As Action) As String
        Dim writer As New StringWriter()
        Console.SetOut(writer)
        code()
        Return writer.ToString()
    End Function

    Private Shared Function WaitFor(condition As Func(Of Boolean)) As Boolean
        Dim deadline As Date = Date.Now.AddSeconds(10)
        Do Until condition() OrElse Date.Now > deadline
            Thread.Sleep(20)
        Loop
        Return condition()
    End Function

    <Fact>
    Public Sub StartRunsEachLineOfAScriptFile()
        NewFolder()
        Dim lines() As String = {"printf(""one"")", "# fwrite(""comment.txt"",""x"")", "printf(missing quotes)", "fwrite(""out.txt"",""two"")"}
        File.WriteAllLines("script.txt", lines)
        Dim text As String = Output(Sub() GetType(ScriptEngine).Assembly.EntryPoint.Invoke(Nothing, {New String() {"script.txt"}}))
        Assert.Equal("one" & Environment.NewLine, text)
        Assert.Equal("two", File.ReadAllText("out.txt"))
        Assert.False(File.Exists("comment.txt"))
        Assert.Equal(lines, File.ReadAllLines("scriptOutput.script"))
        Assert.Throws(Of FileNotFoundException)(Sub() ScriptEngine.ParseFile("missing.txt"))
    End Sub

    <Fact>
    Public Sub MessageBoxShowsItsTitleWithoutNothing()
        NewFolder()
        Dim title As String = Nothing
        Dim closer As New Thread(Sub()
                                     If WaitFor(Function() Application.OpenForms.Count > 0) Then
                                         Dim box As Form = Application.OpenForms(0)
                                         title = box.Text
                                         box.Invoke(New MethodInvoker(AddressOf box.Close))
                                     End If
                                 End Sub)
        closer.Start()
        ScriptEngine.Parse("MBox:info ""Hello\nthere"" ""Ti$nothingtle""")
        closer.Join()
        Assert.Equal("Title", title)
    End Sub

    <Fact>
    Public Sub PrintfTurnsBackslashNIntoLineBreaks()
        NewFolder()
        Assert.Equal("a" & Environment.NewLine & "b" & Environment.NewLine, Output(Sub() ScriptEngine.Parse("printf(""a\nb"")")))
    End Sub

    <Fact>
    Public Sub FileCommandsCreateWriteAppendAndDelete()
        NewFolder()
        ScriptEngine.Parse("filecreate(""empty.txt"")")
        ScriptEngine.Parse("fwrite(""f.txt"",""old"")")
        ScriptEngine.Parse("fwrite(""f.txt"",""a$newlineb"")")
        ScriptEngine.Parse("fappend(""f.txt"",""c"")")
        Assert.Equal("", File.ReadAllText("empty.txt"))
        Assert.Equal("a" & Environment.NewLine & "bc", File.ReadAllText("f.txt"))
        ScriptEngine.Parse("fkill(""f.txt"")")
        Assert.False(File.Exists("f.txt"))
    End Sub

    <Fact>
    Public Sub FolderCommandsCreateAndDelete()
        NewFolder()
        ScriptEngine.Parse("dircreate(""full/sub"")")
        ScriptEngine.Parse("dircreate(""empty"")")
        ScriptEngine.Parse("killdir(""full"")")
        Assert.True(Directory.Exists("full/sub"))
        ScriptEngine.Parse("killdir(""empty"")")
        Assert.False(Directory.Exists("empty"))
        ScriptEngine.Parse("pwkilldir(""full"")")
        Assert.False(Directory.Exists("full"))
    End Sub

    <Fact>
    Public Sub AddWordToFilterAppendsALine()
        NewFolder()
        ScriptEngine.Parse("addWordToFilter(""one"")")
        ScriptEngine.Parse("addWordToFilter(""two"")")
        Assert.Equal(Environment.NewLine & "one" & Environment.NewLine & "two", File.ReadAllText("webfilter.cfg"))
    End Sub

    <Fact>
    Public Sub StartRunsAProgram()
        NewFolder()
        ScriptEngine.Parse("start(""touch"",""started.txt"")")
        Assert.True(WaitFor(Function() File.Exists("started.txt")))
        File.WriteAllText("run.sh", "#!/bin/sh" & vbLf & "touch alone.txt" & vbLf)
        Process.Start("chmod", "+x run.sh").WaitForExit()
        ScriptEngine.Parse("start(""./run.sh"")")
        Assert.True(WaitFor(Function() File.Exists("alone.txt")))
    End Sub

    ' Needs ALSA_CONFIG_PATH set to stubs/asound.conf: the device writes what is played to asound.raw.
    <Fact>
    Public Sub PlayAudioPlaysOnceAndPlayAudioLPInALoop()
        Dim device As String = Path.Combine(NewFolder(), "asound.raw")
        Dim samples(15999) As Byte
        Call New Random(1).NextBytes(samples)
        Using wav As New BinaryWriter(File.Create("tone.wav"))
            wav.Write("RIFF".ToCharArray()) : wav.Write(36 + samples.Length) : wav.Write("WAVEfmt ".ToCharArray())
            wav.Write(16) : wav.Write(1S) : wav.Write(1S) : wav.Write(8000) : wav.Write(16000) : wav.Write(2S) : wav.Write(16S)
            wav.Write("data".ToCharArray()) : wav.Write(samples.Length) : wav.Write(samples)
        End Using
        Dim played As Func(Of Integer, Byte()) = Function(count)
                                                      Using stream As New FileStream(device, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                                                          Dim bytes(count - 1) As Byte
                                                          stream.Read(bytes, 0, count)
                                                          Return bytes
                                                      End Using
                                                  End Function
        ScriptEngine.Parse("playAudio(""tone.wav"")")
        Assert.True(WaitFor(Function() File.Exists(device) AndAlso New FileInfo(device).Length >= 8000))
        Assert.Equal(samples.Take(8000), played(8000))
        ScriptEngine.Parse("playAudioLP(""tone.wav"")")
        Assert.True(WaitFor(Function() New FileInfo(device).Length >= samples.Length + 8000))
        Dim looped() As Byte = played(samples.Length + 8000)
        ScriptEngine.Parse("playAudio(""tone.wav"")")
        Assert.Equal(samples.Take(8000), looped.Skip(samples.Length))
    End Sub
End Class
