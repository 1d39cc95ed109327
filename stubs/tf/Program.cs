// Stands in for tf.exe, the TFS (Team Foundation Server) command-line client, for the two calls
// OblaLio.TfsHelper makes:
//   tf checkout "file"                         makes the file writable (checked out)
//   tf checkin "file" /comment:"text" /noprompt makes it read-only again (checked in)
// Each call that succeeds adds its arguments, as received, as one tab-separated line to tf.log
// beside this program, so the check-in comments are kept there. A missing file, or a check-in of
// a file that is not checked out, is an error on stderr with exit code 1.
using System;
using System.IO;

static class Program
{
    static int Main(string[] args)
    {
        if (args.Length < 2 || (args[0] != "checkout" && args[0] != "checkin"))
        {
            Console.Error.WriteLine("usage: tf checkout <file> | tf checkin <file> /comment:<text> /noprompt");
            return 2;
        }
        var file = new FileInfo(args[1]);
        if (!file.Exists)
        {
            Console.Error.WriteLine("tf {0}: {1} does not exist.", args[0], args[1]);
            return 1;
        }
        bool checkin = args[0] == "checkin";
        if (checkin && file.IsReadOnly)
        {
            Console.Error.WriteLine("tf checkin: {0} is not checked out.", args[1]);
            return 1;
        }
        file.IsReadOnly = checkin;
        File.AppendAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "tf.log"),
                           string.Join("\t", args) + Environment.NewLine);
        Console.WriteLine("{0}: {1}", checkin ? "checked in" : "checked out", args[1]);
        return 0;
    }
}
