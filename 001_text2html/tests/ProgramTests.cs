using System;
using System.IO;
using System.Reflection;
using Xunit;

public class ProgramTests
{
  static string Run(params string[] args)
  {
    var output = new StringWriter();
    Console.SetOut(output);
    Assembly.Load("text2html").EntryPoint.Invoke(null, new object[] { args });
    return output.ToString();
  }

  [Fact]
  public void ConvertsEachLineBreakToBr()
  {
    string file = Path.GetTempFileName();
    File.WriteAllText(file, "one\r\ntwo\nthree");
    Assert.Equal("", Run(file));
    Assert.Equal("one</br>two</br>three", File.ReadAllText(file + ".html"));
  }

  [Fact]
  public void PrintsUsageWithNoFileOrAMissingOne()
  {
    string missing = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString());
    Assert.Contains("Usage: text2html <file>", Run());
    Assert.Contains("Usage: text2html <file>", Run(missing));
    Assert.False(File.Exists(missing + ".html"));
  }
}
