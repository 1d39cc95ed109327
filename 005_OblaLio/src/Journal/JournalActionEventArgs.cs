/*
 * Carries a journal action's string parameters as event data, holding the caller's array itself
 * rather than a copy.
 */
using System;

namespace OblaLio.Journal
{
    public class JournalActionEventArgs : EventArgs
    {
        private readonly string[] parameters;

        public JournalActionEventArgs(params string[] parameters)
        {
            this.parameters = parameters;
        }

        public string[] Parameters
        {
            get { return parameters; }
        }
    }
}
