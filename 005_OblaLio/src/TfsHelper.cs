using System.IO;
using System.Text;
using System;
using System.Diagnostics;
using System.Windows.Forms;

namespace OblaLio
{
    /// <summary>
    /// Helps dealing with source control using TFS tools - if available.
    /// </summary>
    public static class TfsHelper
    {
        #region ---- Methods ---- 
        /// <summary>
        /// Determines if TF (the TFS command-line application) is available. If this returns false 
        /// the other methods will not attempt anything and will always return false. 
        /// </summary>
        /// <returns>True if TF tools can be used from the command line. This means that the envrironment 
        /// variables for PATH contain the folder where tf.exe is present (presuming TFS Tools has been installed).
        /// </returns>
        public static bool ProgramExists()
        {
            // Only the literal file name is probed, so a PATH entry holding the tool under another
            // name or extension does not count.
            string tfsExecName = "tf.exe";
            // GetEnvironmentVariable returns null when PATH is unset, and the Split below would
            // then throw rather than return false.
            string systemPath = System.Environment.GetEnvironmentVariable("PATH");
            // Empty entries from doubled or trailing semicolons just probe a relative path. Quoted
            // entries are not unquoted, so such a directory is never matched.
            foreach (string directory in systemPath.Split(new char[] { ';' }))
            {
                // File.Exists does not throw for malformed paths on this framework; the catch only
                // guards the string concatenation and lookup so one bad entry cannot stop the
                // scan.
                try
                {
                    if (File.Exists(directory + "\\" + tfsExecName))
                        return true;
                }
                catch (Exception) { }
            } // foreach (string directory in systemPath.Split(new char[] { ';' }))

            return false;
        }

        /// <summary>
        /// Determines if a file is checked out.
        /// </summary>
        /// <param name="filename">The name of the file to check</param>
        /// <returns></returns>
        /// <remarks>
        /// This is based on this article: http://stackoverflow.com/questions/1594150/using-c-sharp-to-determine-if-file-is-under-source-control
        /// and is provided as a temorary measure, cannot detect e.g. if you're checked out as .\Administrator from a different machine.
        /// Replace with TF commands when working outside command-line.
        /// </remarks>
        public static bool IsCheckedOut(string filename)
        {
            // Only the read-only attribute is consulted. A writable file that was never checked
            // out, or one with a pending add, also reports true.
            FileInfo fi = new FileInfo(filename);
            return !fi.IsReadOnly;
        }

        /// <summary>
        /// Checkout a file using TF
        /// </summary>
        /// <param name="filename">The file to checkout</param>
        /// <returns>Status of the checkout operation.</returns>
        public static bool Checkout(string filename)
        {
            // The escaped name is wrapped in quotes here, so paths with spaces stay one argument.
            // A trailing backslash, as in "C:\dir\", is doubled by EscapeArgument so it does not
            // escape the closing quote.
            string tfArgs = string.Format("checkout \"{0}\"", EscapeArgument(filename));
            return RunTf("checkout", tfArgs);
        }

        /// <summary>
        /// Checks-in a file with TF. Will fail if file is already checked in.
        /// </summary>
        /// <param name="filename">The file to checkin</param>
        /// <param name="comment">Source control comment to add to the check-in</param>
        /// <returns>Status of the operation.</returns>
        public static bool Checkin(string filename, string comment)
        {
            // Both the path and the comment go through the same escaping, so a quote inside the
            // comment becomes \" and cannot end the /comment value early. /noprompt keeps the
            // check-in from opening a dialog that a hidden window could never answer.
            string tfArgs = string.Format("checkin \"{0}\" /comment:\"{1}\" /noprompt", EscapeArgument(filename), EscapeArgument(comment));
            return RunTf("checkin", tfArgs);
        }

        /// <summary>
        /// Escapes a value so that it stays a single quoted argument on the TF command line.
        /// </summary>
        /// <param name="value">The raw value</param>
        /// <returns>The value with quotes and the backslashes before them escaped</returns>
        private static string EscapeArgument(string value)
        {
            // Null or empty input is returned unchanged. The caller's quotes then produce an empty
            // argument "".
            if (string.IsNullOrEmpty(value))
                return value;
            StringBuilder sb = new StringBuilder();
            int backslashes = 0;
            foreach (char c in value)
            {
                // Backslashes are counted rather than copied, because their meaning depends on
                // what follows. A run before a quote must be doubled, but elsewhere it is literal.
                if (c == '\\')
                {
                    backslashes++;
                    continue;
                }
                // For a quote, n backslashes become 2n+1: the run is doubled and one more escapes
                // the quote. For example, a\"b becomes a\\\"b. Before any other character the run
                // is copied as is.
                if (c == '"')
                    sb.Append('\\', backslashes * 2 + 1);
                else
                    sb.Append('\\', backslashes);
                backslashes = 0;
                sb.Append(c);
            }
            // A run at the very end is doubled because the caller appends a closing quote right
            // after it. For example, dir\ becomes dir\\.
            sb.Append('\\', backslashes * 2);
            return sb.ToString();
        }

        /// <summary>
        /// Internal method to run the TF command-line client
        /// </summary>
        /// <param name="action">The action, like "edit", "checkout", etc</param>
        /// <param name="tfArgs">Any arguments for TF</param>
        /// <returns>The status of the TF operation</returns>
        private static bool RunTf(string action, string tfArgs)
        {
            // The PATH probe runs on every call. When it fails, the method returns false with no
            // message shown.
            if (!ProgramExists())
                return false;
            // The executable is resolved through PATH by Process.Start, since UseShellExecute is
            // false; this can differ from the directory ProgramExists found.
            using (var tf = Process.Start(new ProcessStartInfo("tf.exe")
            {
                WindowStyle = ProcessWindowStyle.Hidden,
                UseShellExecute = false,
                CreateNoWindow = true,
                // Even though these say they redirect, not using them will cause the call to WaitForExit below that reads exit code to fail for some reason
                RedirectStandardOutput = true, 
                RedirectStandardError = true,
                Arguments = tfArgs
            }))
            {
                // Both pipes are read while the tool runs, so a full pipe cannot block it.
                var error = tf.StandardError.ReadToEndAsync();
                tf.StandardOutput.ReadToEnd();
                // Waits until the Process exits and closes
                tf.WaitForExit(); 
                if (tf.ExitCode != 0)
                {
                    string message = error.Result;
                    // A modal error box is shown on any failure, so this cannot run unattended without
                    // someone dismissing it.
                    MessageBox.Show(null, message, string.Format("Cannot {0} file", action),
                                    MessageBoxButtons.OK, MessageBoxIcon.Error);
                    return false;
                }
                return true;
            }
        }
        #endregion
    }
}
