// Stand-in for the connection library's eight design programs and convertrpt.exe: one console program, copied
// under each name. It notes what it was given in <its name>.log beside itself, and ends.
using System;
using System.IO;
using System.Reflection;

class Program
{
    static void Main(string[] args)
    {
        File.AppendAllText(Path.ChangeExtension(Assembly.GetEntryAssembly().Location, ".log"), string.Join(" ", args) + Environment.NewLine);
    }
}
