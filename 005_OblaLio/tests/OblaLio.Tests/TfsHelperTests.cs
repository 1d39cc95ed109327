/*
 * Each test gets a new temporary folder and a PATH that includes the folder holding the test
 * assembly, and Dispose restores both. The tests create read-only files and run TfsHelper's
 * checkout and checkin on them. They then read the newest tab-separated line of tf.log beside the
 * assembly to see the arguments tf received.
 */
using System;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using OblaLio;
using Xunit;

// Runs TfsHelper against the tf.exe stand-in copied beside these tests. TfsHelper finds it in the
// ';'-separated PATH and Process.Start in the ':'-separated one, so both forms hold its folder.
public class TfsHelperTests : IDisposable
{
    static readonly string tfDir = Path.GetDirectoryName(typeof(TfsHelperTests).Assembly.Location);
    readonly string path = Environment.GetEnvironmentVariable("PATH");
    /// <summary>
    /// The Guid makes the folder unique for each test instance. The space in the folder name puts a
    /// space in every test file's path.
    /// </summary>
    readonly string dir = Path.Combine(Path.GetTempPath(), "tfs helper " + Guid.NewGuid().ToString("N"));

    public TfsHelperTests()
    {
        // With tfDir /t and PATH /usr/bin this gives "/t;:/usr/bin:/t". Split on ';', the first
        // entry is /t. Split on ':', the last entry is /t.
        Environment.SetEnvironmentVariable("PATH", tfDir + ";:" + path + ":" + tfDir);
        Directory.CreateDirectory(dir);
    }

    public void Dispose()
    {
        Environment.SetEnvironmentVariable("PATH", path);
        // ReadOnly is cleared first, because on Windows a recursive Directory.Delete fails on
        // read-only files.
        foreach (var file in Directory.GetFiles(dir))
            File.SetAttributes(file, FileAttributes.Normal);
        Directory.Delete(dir, true);
    }

    string ReadOnlyFile(string name)
    {
        var file = Path.Combine(dir, name);
        File.WriteAllText(file, "journal");
        File.SetAttributes(file, FileAttributes.ReadOnly);
        return file;
    }

    static string[] LastTfCall()
    {
        return File.ReadAllLines(Path.Combine(tfDir, "tf.log")).Last().Split('\t');
    }

    [Fact]
    public void CheckoutMakesFileWritableAndCheckinMakesItReadOnly()
    {
        var file = ReadOnlyFile("part.jrn");
        Assert.False(TfsHelper.IsCheckedOut(file));

        Assert.True(TfsHelper.Checkout(file));
        Assert.True(TfsHelper.IsCheckedOut(file));

        Assert.True(TfsHelper.Checkin(file, "done"));
        Assert.False(TfsHelper.IsCheckedOut(file));
        Assert.Equal(new[] { "checkin", file, "/comment:done", "/noprompt" }, LastTfCall());
    }

    [Fact]
    public void PathAndCommentReachTfAsSingleArgumentsUnchanged()
    {
        var file = ReadOnlyFile("my part.jrn");
        // The comment contains quotes, a backslash before a quote and a trailing backslash. These
        // are the cases where Windows command-line quoting must double backslashes or escape
        // quotes for the text to arrive unchanged.
        const string comment = "say \"hi\" to a\\\"b in C:\\dir\\";

        Assert.True(TfsHelper.Checkout(file));
        Assert.Equal(new[] { "checkout", file }, LastTfCall());
        Assert.True(TfsHelper.Checkin(file, comment));
        Assert.Equal(new[] { "checkin", file, "/comment:" + comment, "/noprompt" }, LastTfCall());
    }

    [Fact]
    public void ProgramExistsOnlyWithTfInSemicolonSeparatedPath()
    {
        Assert.True(TfsHelper.ProgramExists());
        // With tfDir only after a ':', the search through ';'-separated PATH entries misses it, so
        // Checkout fails too.
        Environment.SetEnvironmentVariable("PATH", path + ":" + tfDir);
        Assert.False(TfsHelper.ProgramExists());
        Assert.False(TfsHelper.Checkout(ReadOnlyFile("x.jrn")));
    }

    [Fact]
    public void FailedCheckoutShowsTfErrorAndReturnsFalse()
    {
        string caption = null;
        // The failed checkout is expected to show a modal form, which blocks the call. This
        // Windows Forms timer ticks inside that form's message loop, records its caption and
        // closes it so that Checkout can return.
        var timer = new Timer { Interval = 200 };
        timer.Tick += (s, e) =>
        {
            foreach (Form box in Application.OpenForms.Cast<Form>().Where(f => f.Modal).ToList())
            {
                caption = box.Text;
                box.Close();
            }
        };
        timer.Start();
        try
        {
            Assert.False(TfsHelper.Checkout(Path.Combine(dir, "missing.jrn")));
        }
        finally
        {
            timer.Dispose();
        }
        Assert.Equal("Cannot checkout file", caption);
    }
}
