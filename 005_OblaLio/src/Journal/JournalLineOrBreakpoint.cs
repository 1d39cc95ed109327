/*
 * Represents one step of reading a journal: a text line, the end of input, or an internal
 * breakpoint raised through the manager. Equality, hashing and both operators compare Type and
 * Line together.
 */
using System;

namespace OblaLio.Journal
{
    public struct JournalLineOrBreakpoint
    {
        public readonly JournalLineOrBreakpointType Type;
        public readonly string Line;

		public static JournalLineOrBreakpoint ReadNextLineOrBreakpoint(JournalManager journalManager, JournalReader journalReader)
		{
			// A missing manager or reader yields the default value, whose Type is the enum's zero
			// value and Line is null.
			if (journalManager == null || journalReader == null)
			{
				return new JournalLineOrBreakpoint();
			}

			// A suspend request from the manager is checked before reading, so a breakpoint result
			// consumes no line from the reader.
			if (journalManager.PopSuspendRunningJournal())
			{
				return new JournalLineOrBreakpoint(JournalLineOrBreakpointType.InternalBreakpoint, null);
			}
			else
			{
				string line = journalReader.ReadLine();
				// Only a null from ReadLine marks end of input, so an empty string still counts as
				// a text line.
				if (line == null)
				{
					return new JournalLineOrBreakpoint(JournalLineOrBreakpointType.EndOfFile, line);
				}
				else
				{
					return new JournalLineOrBreakpoint(JournalLineOrBreakpointType.TextLine, line);
				}
			}
		}

        public JournalLineOrBreakpoint(JournalLineOrBreakpointType type, string line)
        {
            this.Type = type;
            this.Line = line;
        }
        public bool Equals(JournalLineOrBreakpoint other)
        {
			if (Type != other.Type)
			{
				return false;
			}

			if (Line != other.Line)
			{
				return false;
			}

			return true;
        }
        public override bool Equals(object obj)
        {
			return obj is JournalLineOrBreakpoint && Equals((JournalLineOrBreakpoint)obj);
        }
        public override int GetHashCode()
        {
			int hashCode = Type.GetHashCode();
			// A null Line adds nothing to the hash, which keeps it consistent with Equals treating
			// two null lines as equal.
			if (Line != null)
			{
				hashCode = hashCode ^ Line.GetHashCode();
			}
			return hashCode;
        }
		public override string ToString()
		{
			// Breakpoints print their type name, while a result with no line, such as end of file,
			// returns null.
			if (Type == JournalLineOrBreakpointType.InternalBreakpoint)
			{
				return Type.ToString();
			}
			else if (Line == null)
			{
				return null;
			}
			else
			{
				return Line.ToString();
			}
		}

        public static bool operator ==(JournalLineOrBreakpoint first, JournalLineOrBreakpoint second)
        {
			return first.Equals(second);
        }
		public static bool operator !=(JournalLineOrBreakpoint first, JournalLineOrBreakpoint second)
        {
			return !first.Equals(second);
        }
    }
}
