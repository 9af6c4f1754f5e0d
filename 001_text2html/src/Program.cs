using System;
using System.IO;

namespace text2html
{
  class Program
  {
    static void Main(string[] args)
    {
      try // my code to convert text to html
      {
        // A missing argument throws IndexOutOfRangeException, so running with no arguments also
        // lands in the handler and prints usage.
        string MyMessage = File.ReadAllText(args[0]);
        // Only Environment.NewLine is replaced, so on Windows lone "\n" line breaks stay
        // unconverted.
        string MyMessage2 = MyMessage.Replace(Environment.NewLine, "</br>");
        File.WriteAllText(args[0] +".html", MyMessage2);
      }
      catch(Exception) // global except handler
      {
        Console.WriteLine("Cyvitia text2html. Copyright (C) 2015 Cyvitia. All rights reserved.\nUsage: text2html <file>\n");
      }
    }
  }
}
