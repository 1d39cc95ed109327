namespace OblaLio.Journal
{
    /// <summary>
    /// An item of journal output that OutputItemBuffer holds until it writes it.
    /// </summary>
    public interface IJournalOutputItem
    {
        void Write();
    }
}
