/*
 * Tests the version gate in JournalVersion and the way OutputItemBuffer writes and then clears its
 * items. Each item adds its name to a list that the test shares, so the test can check both the
 * order of the writes and how many there were.
 */
using System;
using System.Collections.Generic;
using OblaLio;
using OblaLio.Journal;
using Xunit;

public class JournalVersionTests
{
    [Fact]
    public void VersionAboveLatestIsIgnoredAndLatestIsAccepted()
    {
        JournalVersion.SetActiveVersion(1.0);
        Assert.False(JournalVersion.IsCurrent(JournalVersion.NewSelectionValidation));

        // A version above LatestVersion still leaves NewSelectionValidation not current.
        JournalVersion.SetActiveVersion(JournalVersion.LatestVersion + 0.01);
        Assert.False(JournalVersion.IsCurrent(JournalVersion.NewSelectionValidation));

        JournalVersion.SetActiveVersion(JournalVersion.LatestVersion);
        Assert.True(JournalVersion.IsCurrent(JournalVersion.NewSelectionValidation));
    }
}

public class OutputItemBufferTests
{
    class Item : IJournalOutputItem
    {
        readonly string name;
        readonly List<string> written;
        /// <summary>
        /// Public so that a test can make an item throw and then let the same item succeed on a
        /// later Write.
        /// </summary>
        public bool Fails;
        public Item(string name, List<string> written) { this.name = name; this.written = written; }
        public void Write()
        {
            if (Fails)
                throw new InvalidOperationException(name);
            written.Add(name);
        }
    }

    [Fact]
    public void WriteWritesItemsInOrderThenClears()
    {
        var written = new List<string>();
        var buffer = new OutputItemBuffer();
        foreach (var name in new[] { "a", "b", "c" })
            buffer.Add(new Item(name, written));

        buffer.Write();
        // This second Write adds nothing, so the first one emptied the buffer.
        buffer.Write();

        Assert.Equal(new[] { "a", "b", "c" }, written);
    }

    [Fact]
    public void ItemsStayQueuedWhenOneThrows()
    {
        var written = new List<string>();
        var buffer = new OutputItemBuffer();
        var failing = new Item("b", written) { Fails = true };
        buffer.Add(new Item("a", written));
        buffer.Add(failing);
        buffer.Add(new Item("c", written));

        Assert.Throws<InvalidOperationException>(() => buffer.Write());
        failing.Fails = false;
        buffer.Write();

        // The first Write wrote a, then b threw. All three items stayed queued, so the retry
        // writes a again, which gives a, a, b, c.
        Assert.Equal(new[] { "a", "a", "b", "c" }, written);
    }
}
