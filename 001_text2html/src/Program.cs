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
        string text = File.ReadAllText(args[0]);
        string html = text.Replace("\r\n", "\n").Replace("\n", "</br>");
        File.WriteAllText(args[0] +".html", html);
      }
      catch(Exception) // global except handler
      {
        Console.WriteLine("Cyvitia text2html. Copyright (C) 2015 Cyvitia. All rights reserved.\nUsage: text2html <file>\n");
      }
    }
  }
}
