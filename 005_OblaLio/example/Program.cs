// Runs OblaLio's C# journal classes: checks the file it is given out and in through TfsHelper
// (which runs tf.exe from PATH; stubs/tf stands in for it), printing IsCheckedOut after each step,
// then shows JournalVersion's version gate and OutputItemBuffer writing its items.
//   usage: <file> [<check-in comment>]
using System;
using OblaLio;
using OblaLio.Journal;

static class Program
{
    class OutputLine : IJournalOutputItem
    {
        readonly string text;
        public OutputLine(string text) { this.text = text; }
        public void Write() { Console.WriteLine("  " + text); }
    }

    static int Main(string[] args)
    {
        if (args.Length < 1)
        {
            Console.Error.WriteLine("usage: <file> [<check-in comment>]");
            return 2;
        }
        string file = args[0];
        string comment = args.Length > 1 ? args[1] : "checked in by OblaLio.Example";
        Console.WriteLine("tf.exe found on PATH: {0}", TfsHelper.ProgramExists());
        Console.WriteLine("IsCheckedOut: {0}", TfsHelper.IsCheckedOut(file));
        Console.WriteLine("Checkout: {0}, IsCheckedOut: {1}", TfsHelper.Checkout(file), TfsHelper.IsCheckedOut(file));
        Console.WriteLine("Checkin: {0}, IsCheckedOut: {1}", TfsHelper.Checkin(file, comment), TfsHelper.IsCheckedOut(file));

        Console.WriteLine("JournalVersion.LatestVersion: {0}", JournalVersion.LatestVersion);
        Console.WriteLine("IsCurrent(NewSelectionValidation): {0}", JournalVersion.IsCurrent(JournalVersion.NewSelectionValidation));
        foreach (double version in new[] { 1.02, 1.01 })
        {
            JournalVersion.SetActiveVersion(version);
            Console.WriteLine("SetActiveVersion({0}), IsCurrent(NewSelectionValidation): {1}",
                              version, JournalVersion.IsCurrent(JournalVersion.NewSelectionValidation));
        }

        var buffer = new OutputItemBuffer();
        foreach (string text in new[] { "first", "second", "third" })
            buffer.Add(new OutputLine(text));
        Console.WriteLine("OutputItemBuffer.Write:");
        buffer.Write();
        return 0;
    }
}
