namespace OblaLio.Journal
{
    /// <summary>
    /// Holds the description about replay errors/crashes that happen while playing back a journal
    /// </summary>
    public class JournalErrorInfo
    {
        /// <summary>
        /// The constructor is internal, so only this assembly creates these records. All four
        /// values are set once here and cannot change afterwards.
        /// </summary>
        internal JournalErrorInfo(string file, long step, ReplayOutcome outcome, string description)
        {
            File = file;
            // Step is a long so that very long replays cannot overflow the step count.
            Step = step;
            Outcome = outcome;
            Description = description;
        }

        /// <summary>
        /// Gets the path of the journal file
        /// </summary>
        public string File { get; private set; }

        /// <summary>
        /// Gets the step where the error occured
        /// </summary>
        public long Step { get; private set; }

        /// <summary>
        /// The outcome of replaying the journal.
        /// For example whether or not it crashed, refused to run due to incompatible versions, etc.
        /// </summary>
        public ReplayOutcome Outcome { get; private set; }

        /// <summary>
        /// Gets the description
        /// </summary>
        public string Description { get; private set; }
    }
}
