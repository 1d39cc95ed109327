/*
 * A list of journal actions whose Add inserts at the front, so the newest action is first.
 */
using System.Collections.Generic;

namespace OblaLio.Journal
{
    internal class JournalActionList : List<JournalAction>
    {
        /// <summary>
        /// This hides List.Add rather than overriding it, so a call made through a List or IList
        /// reference appends at the end instead.
        /// </summary>
        public new void Add(JournalAction journalAction)
        {
            Insert(0, journalAction);
        }
    }
}
