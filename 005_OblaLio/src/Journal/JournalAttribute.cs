using System;

namespace OblaLio.Journal
{
    /// <summary>
    /// Carries a ReplayOutcome. The parameterless constructor leaves it at its default value.
    /// </summary>
    public class ReplayOutcomeEventArgs : EventArgs
    {
        ReplayOutcome outcome;

        public ReplayOutcomeEventArgs() { }

        public ReplayOutcomeEventArgs(ReplayOutcome outcome)
        {
            this.outcome = outcome;
        }

        public ReplayOutcome Outcome
        {
            get
            {
                return outcome;
            }
            set
            {
                outcome = value;
            }
        }

        /// <summary>
        /// "new" hides EventArgs.Empty. Outcome has a public setter, so writing to this shared
        /// instance changes it for every user.
        /// </summary>
        public static readonly new ReplayOutcomeEventArgs Empty = new ReplayOutcomeEventArgs();
    }

    /// <summary>
    /// The attribute to designate a method as a journal method.
    /// The method name is the name specified in the attribute.
    /// </summary>
    [AttributeUsage(AttributeTargets.Method)]
    public class JournalMethod : Attribute
    {
        // See the attribute guidelines at 
        //  http://go.microsoft.com/fwlink/?LinkId=85236
        readonly string name;

        /// <summary>
        /// Creates the attribute with the given journal method name.
        /// </summary>
        /// <param name="name"></param>
        public JournalMethod(string name) 
        {
            // The name is stored as given, and null is not rejected.
            this.name = name;
        }

        /// <summary>
        /// Name of the journal method.
        /// </summary>
        public string Name
        {
            get { return name; }
        }
    }
}
