/*
 * Holds one journal tag as a mutable pair of name and value strings.
 */
namespace OblaLio.Journal
{
    public class JournalTags
    {
        private string tagName;

        public string TagName
        {
            get { return tagName; }
            set { tagName = value; }
        }

        private string tagValue;

        public string TagValue
        {
            get { return tagValue; }
            set { tagValue = value; }
        }

        /// <summary>
        /// Both values are stored as given, and null is accepted for either.
        /// </summary>
        public JournalTags(string tagName, string tagValue)
        {
            this.tagName = tagName;
            this.tagValue = tagValue;
        }
    }
}
