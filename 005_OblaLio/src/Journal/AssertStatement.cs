/*
 * Identifies an assertion site by the source file and line read from a stack frame; two sites are
 * equal, and hash alike, when both match.
 */
using System.Diagnostics;

namespace OblaLio.Journal
{
    /// <summary>
    /// Store the source file and line number of an Assert statement.
    /// </summary>
    struct AssertStatement
    {
        private readonly string fileName;
        private readonly int line;

        public AssertStatement(StackFrame stackFrame)
        {
            fileName = stackFrame.GetFileName();
            // Without debug symbols the file name is null; a placeholder keeps GetHashCode from
            // failing on it.
            if (string.IsNullOrEmpty(fileName))
            {
                fileName = "unknown";
            }
            line = stackFrame.GetFileLineNumber();
        }

        public static bool operator ==(AssertStatement a, AssertStatement b)
        {
            return a.fileName == b.fileName && a.line == b.line;
        }

        public static bool operator !=(AssertStatement a, AssertStatement b)
        {
            return !(a == b);
        }

        public override bool Equals(object obj)
        {
            // Objects of any other type return false before the cast is reached.
            return (obj is AssertStatement) && (AssertStatement)obj == this;
        }

        public override int GetHashCode()
        {
            return fileName.GetHashCode() ^ line.GetHashCode();
        }
    }
}
