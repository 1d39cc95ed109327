/*
 * A journal action that, when run, records a step line naming its command and then raises Execute
 * with string parameters. DoJournalIn takes the same path for object parameters, but only when a
 * handler is attached.
 */
using System;
using System.ComponentModel;

namespace OblaLio.Journal
{
    public class JournalExecutableAction : JournalAction
    {
        #region Constuctors

        public JournalExecutableAction([Localizable(false)] string cmdName, bool quoteParametersIfNeeded = false)
            : base(cmdName)
        {
            this.cmdName = cmdName;
            this.quoteParametersIfNeeded = quoteParametersIfNeeded;
        }

        #endregion
 
        #region Methods
        /// <summary>
        /// The journal line is written before the handler runs, and it is written even when no
        /// handler is attached.
        /// </summary>
        public void OnExecute(params string[] parameters)
        {
            DoJournalOut(cmdName, String.Empty, parameters);

            if (Execute != null)
            {
                Execute(this, new JournalActionEventArgs(parameters));
            }
        }
        
        #endregion

        #region Events

        public event JournalActionEventHandler Execute;

        #endregion

        #region Overrides

        public override void DoJournalOut(string name, string winName, params object[] parameters)
        {
            // winName is not passed on. The step line gets an empty first argument, the name and
            // the parameters, with JournalManager quoting parameters where needed.
            JournalManager.Instance.WriteJournalStepLineQuoteParametersIfNeeded(String.Empty, name, parameters);
        }

        public override bool DoJournalIn(params object[] parameters)
        {
            if (Execute != null)
            {
                // Parameters that are not strings become null, e.g. ("a", 5) becomes ("a", null).
                // Without a handler nothing is written or raised, yet true is returned either way.
                string[] strings = Array.ConvertAll(parameters, obj => obj as string);

                DoJournalOut(Name, String.Empty, strings);

                Execute(this, new JournalActionEventArgs(strings));
            }

            return true;
        }

        #endregion

        // Class Fields
        private readonly string cmdName;
        private readonly bool quoteParametersIfNeeded;
    }
}
