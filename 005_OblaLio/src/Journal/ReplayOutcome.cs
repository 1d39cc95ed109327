namespace OblaLio.Journal
{
    /// <summary>
    /// The outcome of replaying a journal: whether it ran, crashed, or refused to run due to
    /// incompatible versions.
    /// </summary>
    public enum ReplayOutcome
    {
        Success,
        Crashed,
        IncompatibleVersion
    }
}
