using System;
using System.Collections;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.Diagnostics;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Text;
using System.Windows.Forms;

namespace OblaLio.Journal
{
    /// <summary>
    /// Summary description for JournalHelper.
    /// </summary>
    public static class JournalHelper
    {
        #region Member Variables
        /// <summary>
        /// Process-wide state shared by every journal run. Setters write straight through, so a
        /// value stays in force across journals until something resets it.
        /// </summary>
        static bool isRunningChapter = false;
        static bool exitAfterRunningJournal = false;
        static bool isJournalReadPicky = false;
        /// <summary>
        /// True iff we're running a journal chapter and we're _not_ using real delays.
        /// </summary>
        static bool isJournalRunningWithoutDelay = false;
        /// <summary>
        /// True iff we the running journal is supposed to take autoscaling info from the journal file.
        /// </summary>
        static bool autoScaleInfoUseJournalValues = true;
        /// <summary>
        /// True iff we the running journal is supposed to take rotation info from the journal file.
        /// </summary>
        static bool rotationInfoUseJournalValues = true;
        static readonly List<JournalTags> journalTagList = new List<JournalTags>();

        /// <summary>
        /// This flag identifies whether the journal is playing from a chapter or collection of files
        /// </summary>
        static bool isJournalRunningBackground = false;

        /// <summary>
        /// Starts true. IsJournalRunningRegressionTests combines it with exitAfterRunningJournal.
        /// </summary>
        static Flag writeJournalFile = true;

        static string journalOutputDir;

        #endregion

        /// <summary>
        /// Quick and dirty logging method, for use when debugging automated tests that fail in Build Server,
        /// but not locally. Hard coded to use "C:\journal.out".
        /// </summary>
        /// <param name="outString"></param>
        public static void Log(string outString)
        {
            // Append mode with FileShare.Read lets another process read the log while lines are
            // being added. Each call opens and closes the file, so lines land in call order.
            var writer = new StreamWriter(new FileStream(@"C:\journal.out", FileMode.Append, FileAccess.Write, FileShare.Read));
            writer.WriteLine(outString);
            writer.Flush();
            writer.Close();
        }

        /// <summary>
        /// Get the list of JournalTags which are global variables used in the running journal.
        /// </summary>
        public static ICollection<JournalTags> JournalTagList
        {
            get { return journalTagList; }
        }

        public static string JournalOutputDir
        {
            get { return journalOutputDir; }
            set { journalOutputDir = value; }
        }


        /// <summary>
        /// Find a named journal tag in the internal tag list.
        /// </summary>
        /// <param name="tagName">Name of the tag to find</param>
        /// <returns>The tag value (empty string if the tag is not in the list or has a blank value)</returns>
        public static string JournalFindTag(string tagName)
        {
            // Linear scan where the first match wins, so with duplicate tag names the later
            // entries are never returned. Names match case-insensitively under the current
            // culture.
            foreach (JournalTags jt in JournalTagList)
            {
                if (jt.TagName.Equals(tagName, StringComparison.CurrentCultureIgnoreCase))
                {
                    return jt.TagValue;
                }
            }

            // The same empty string comes back for a missing tag and for a tag whose value is
            // empty, so callers cannot tell the two apart.
            return string.Empty;
        }

        /// <summary>
        /// True if we're playing a journal chapter, false if not.
        /// </summary>
        public static bool IsRunningChapter
        {
            get { return isRunningChapter; }
            set { isRunningChapter = value; }
        }

        /// <summary>
        /// True if we the running journal is supposed to take autoscaling info from the journal file.
        /// </summary>
        public static bool AutoScaleInfoUseJournalValues
        {
            get { return autoScaleInfoUseJournalValues; }
            set { autoScaleInfoUseJournalValues = value; }
        }

        /// <summary>
        /// True if we the running journal is supposed to take rotation info from the journal file.
        /// </summary>
        public static bool RotationInfoUseJournalValues
        {
            get { return rotationInfoUseJournalValues; }
            set { rotationInfoUseJournalValues = value; }
        }

        /// <summary>
        /// True iff we're running a journal chapter and we're _not_ using real delays.
        /// </summary>
        public static bool IsJournalRunningWithoutDelay
        {
            get { return isJournalRunningWithoutDelay; }
            set { isJournalRunningWithoutDelay = value; }
        }

        /// <summary>
        /// True iff we're in regression test mode so not
        /// not writing out journal files.
        /// </summary>
        public static bool IsJournalRunningRegressionTests
        {
            // True only when the process exits after the journal and journal file writing is off.
            get { return exitAfterRunningJournal && !writeJournalFile; }
        }

        /// <summary>
        /// This property identifies whether the journal is playing from a chapter or collection of files
        /// </summary>
        public static bool IsJournalRunningBackground
        {
            get { return isJournalRunningBackground; }
            set { isJournalRunningBackground = value; }
        }

        /// <summary>
        /// This property is set by a command line parameter and represents whether the journal should actually run
        /// Defaults to true which means, by default, the journal will be written to disk. Other options are false
        /// which means that the journal will not be written to disk at all or 'NoStepFile' which will make only
        /// the master journal open cdt file (the one without a step number) be written to disk.
        /// </summary>
        public static Flag WriteJournalFile
        {
            get { return writeJournalFile; }
            set { writeJournalFile = value; }
        }

        /// <summary>
        /// This property determines whether the journal has JournalMakeAviName parameter and the journal type is de/play 
        /// </summary>
        public static bool IsDesktopAVI
        {
            // Needs both an AVI name on the command line and the desktop AVI switch.
            get { return !string.IsNullOrEmpty(CommandLine.Instance.JournalMakeAviName) &&
                           CommandLine.Instance.JournalDesktopAvi; }
        }

        /// <summary>
        /// True if the operation immediately following the execution of a SC.exe command-line
        /// should be to exit SC.exe.
        /// </summary>
        public static bool ExitAfterRunningJournal
        {
            get { return exitAfterRunningJournal; }
            set { exitAfterRunningJournal = value; }
        }

        public static bool IsJournalReportingPicky
        {
            get { return isJournalReadPicky; }
            set { isJournalReadPicky = value; }
        }

        /// <summary>
        /// Case-insensitive parse, so "left" gives MouseButtons.Left and "Left, Right" gives both
        /// flags combined. Null or unknown text yields None instead of throwing.
        /// </summary>
        public static MouseButtons GetMouseButtonFromString(string button)
        {
            try
            {
                return (MouseButtons)Enum.Parse(typeof(MouseButtons), button, true);
            }
            catch
            {
                return MouseButtons.None;
            }
        }

        /// <summary>
        /// Joins the components of journalloc that come before the last component it shares with
        /// docLoc, then docLoc from that shared component onward. Example: "C:\rec\tests" and
        /// "D:\data\tests\parts" share "tests", giving "C:\rec\tests\parts". Only backslashes
        /// separate components.
        /// </summary>
        public static string RelativeFromTo(string journalloc, string docLoc)
        {
            // We will construct an array of the resulting path components
            StringCollection relativeComponents = new StringCollection();
            int journalSplitPoint = -1;

            // check for possible nulls
            if (journalloc == null || docLoc == null)
            {
                return string.Empty;
            }

            try
            {
                // We need to know where the paths have components in common
                string[] srcpath = journalloc.Split('\\');
                string[] destpath = docLoc.Split('\\');

                int length = srcpath.Length - 1;
                int srcpathSplitPoint = -1;
                int destpathSplitPoint = -1;

                // Use the end of the path as the starting point for finding commonality.
                bool found = false;
                // Searches from the deepest source component outward and, for each, from the
                // deepest destination component. The first case-insensitive hit is used, so a
                // repeated folder name matches its deepest occurrence.
                for (int i = length; i >= 0; --i)
                {
                    for (int j = destpath.Length - 1; j >= 0; --j)
                    {
                        if (string.Compare(srcpath[i], destpath[j], true) == 0)
                        {
                            journalSplitPoint = i;
                            srcpathSplitPoint = i;
                            destpathSplitPoint = j;
                            found = true;
                            break;
                        }
                    }

                    if (found)
                    {
                        break;
                    }
                }

                // With no shared component the paths have no relation. An empty result tells
                // callers not to use it.
                if (journalSplitPoint == -1 || destpathSplitPoint == -1)
                {
                    return string.Empty;
                }

                for (int i = 0; i < journalSplitPoint; i++)
                {
                    relativeComponents.Add(srcpath[i]);
                }

                for (int i = destpathSplitPoint; i < destpath.Length; i++)
                {
                    // only attach it to the new string collection if it actually has something in it
                    if (destpath[i].Length > 0)
                    {
                        relativeComponents.Add(destpath[i]);
                    }
                }

                string[] relative = new string[relativeComponents.Count];
                relativeComponents.CopyTo(relative, 0);

                return string.Join("\\", relative);
            }
            catch (Exception e)
            {
                // Any failure is only traced and then reported as an empty result.
                Trace.WriteLine(e.Message);
                return string.Empty;
            }
        }

        /// <summary>
        /// Lookup order: the absolute form of the name as given, then the bare file name beside the
        /// running journal, then the original name resolved against that journal's directory. When
        /// none exist the absolute form is returned, so the caller always gets a path back.
        /// </summary>
        public static string ResolveName(string inputName, bool saving)
        {
            string absolutePath;
            string origInputName = inputName;
            inputName = GetAbsolutePath(inputName);

            var fullFileName = new FileInfo(inputName).Name;
            if (File.Exists(inputName))
            {
                absolutePath = inputName;
                return absolutePath;
            }

            // The journal-relative lookups run only while a journal file is set.
            if (!String.IsNullOrEmpty(JournalManager.Instance.JournalFile))
            {
                // Look in the same directory as the journal file for just
                // the file name alone (so we're not prefixing with '..' or '.')
                string runningJournal = JournalManager.Instance.CurrentRunningJournalFile;
                absolutePath = Path.Combine(Path.GetDirectoryName(runningJournal), fullFileName);

                if (File.Exists(absolutePath))
                {
                    return absolutePath;
                }

                absolutePath = Path.Combine(Path.GetDirectoryName(runningJournal), origInputName);

                if (File.Exists(absolutePath))
                {
                    return absolutePath;
                }
            }

            //can't find the file
            return inputName;
        }

        /// <summary>
        /// Recorded-location fix-ups run first, so resolution works on the adjusted path.
        /// </summary>
        public static string ConvertFilenameToRightFilename(string filename)
        {
            filename = ConvertToRightPath(filename);
            return ResolveName(filename, false);
        }

        /// <summary>
        /// Method that uses a String to File conversion delegate and does a batch conversion of the
        /// given string array into exist file paths.   It replaces the relative folder references with 
        /// an absolute path.
        /// </summary>
        /// <param name="fileNames">Filenames to convert.</param>
        /// <returns>A new filename array with converted names.</returns>
        public static string[] ConvertArrayToRightPaths(string[] fileNames)
        {
            // Each element resolves independently. The output keeps the input's length and order.
            return Array.ConvertAll<string, string>(fileNames,
                (fileName)
                => ConvertFilenameToRightFilename(fileName));
        }

        //Call this method if we still need to convert a relative path into an absolute path
        static string GetAbsolutePath(string fileName)
        {
            // Relative names are anchored at the process working directory, so the result depends
            // on where the application was started.
            Uri fileUri = new Uri(fileName, UriKind.RelativeOrAbsolute);
            if (!fileUri.IsAbsoluteUri)
            {
                //it means the fileName is a Relative path
                fileName = Path.Combine(Environment.CurrentDirectory, fileName);
            }
            return PathHelper.Simplify(fileName);
        }


        /// <summary>
        /// Handle any path fixups that need to be made before trying to get an 
        /// absolute path.
        /// </summary>
        /// <param name="fileName"></param>
        /// <returns></returns>
        public static string ConvertToRightPath(string fileName)
        {
            //this is to handle some journals that were recorded on a machine in one location, 
            //but then played on another machine in a different location.
            if (JournalManager.Instance.IsJournalRunning &&
                string.IsNullOrEmpty(CommandLine.Instance.ValidateOp) &&
                !File.Exists(fileName) &&
                !fileName.Contains(@"..")) // Don't bother if it's already relative
            {
                // Reached only while a journal runs with no validate op, for a file missing at its
                // recorded path that contains no "..". The recorded directory is then re-expressed
                // against the running journal's directory.
                var journalToUsePath = fileName;

                string recorderDir = Path.GetDirectoryName(JournalManager.Instance.CurrentRunningJournalFile);
                string journalToUseDir = Path.GetDirectoryName(journalToUsePath);

                // Dumb little hack to avoid relativizing paths that are already in the temp directory.  This happens if you save a document from within
                // a journal (not *playing* a journal; during one).   If you do that, and later open the document again, this attempt at relativizing
                // the path results in a .. followed by the full temp directory appended onto the end of the recording directory.
                if ((journalToUseDir + @"\").Equals(Path.GetTempPath(), StringComparison.CurrentCultureIgnoreCase))
                {
                    // Path.GetTempPath ends with a backslash, which is why one is appended to the
                    // directory before comparing.
                    return fileName;
                }

                // Example: recorder "C:\run\suite" with recorded "D:\old\suite\models" gives
                // "C:\run\suite\models".
                var fileRelative = RelativeFromTo(recorderDir, journalToUseDir);

                // If for some reason it balked, don't do a replace since who knows what we'd get
                if (!string.IsNullOrEmpty(fileRelative))
                {
                    // Only the directory is rewritten. The original file name is put back
                    // unchanged.
                    fileName = fileRelative + @"\" + Path.GetFileName(journalToUsePath);

                }
            }
            return fileName;
        }

        /// <summary>
        /// This method is to be called for all exceptions that occur while in a journal.
        /// It outputs the trace/debug output and also writes it to the log file.
        /// </summary>
        /// <param name="message">the message to be outputted</param>
        /// <param name="e">the exception that occurred</param>
        /// <returns>the outputted line</returns>
        public static string OutputTraceDebugMessageAboutRunningJournal(string message, Exception e)
        {
            // Uses the running chapter file and its replay step when one is set. Otherwise it uses
            // the master journal file and its recording step.
            string outString = string.Empty;

            if (string.IsNullOrEmpty(JournalManager.Instance.CurrentRunningJournalFile))
            {
                outString = message + " "
                    + JournalManager.Instance.JournalFile
                    + atStepString
                    + JournalManager.Instance.JournalStepNumber
                    + atStepEndString;
            }
            else
            {
                outString = message + " "
                    + JournalManager.Instance.CurrentRunningJournalFile
                    + atStepString
                    + JournalManager.Instance.JournalReplayingStepNumber
                    + atStepEndString;
            }

            OutputTraceDebugMessageWithOutputFileStepInfo(e, outString);

            return outString;
        }

        public static string FormatExceptionDebugOutput(Exception e)
        {
            return Debug.FormatExceptionDebugOutput(e);
        }

        const string atStepString = "   at step#  ";
        const string atStepEndString = "#";

        /// <summary>
        /// This method is to be called for all exceptions that occur while in a journal.
        /// It outputs the trace/debug output and also writes it to the log file.
        /// </summary>
        /// <param name="message">the message to be outputted</param>
        /// <param name="e">the exception that occurred, if statement is in catch block use exception <see cref="Exception"/></param>
        /// <returns>the outputted line</returns>
        public static string OutputTraceDebugPlaybackMessage(string message, Exception e)
        {
            string outString = message ?? string.Empty;
            if (JournalManager.Instance.IsJournalRunning && null != JournalManager.Instance.CurrentRunningJournalFile)
            {
                outString = outString + " "
                                    + JournalManager.Instance.CurrentRunningJournalFile
                                    + atStepString
                                    + JournalManager.Instance.JournalReplayingStepNumber
                                    + atStepEndString;
            }
            else
            {
                outString = outString + " "
                                    + JournalManager.Instance.JournalFile
                                    + atStepString
                                    + JournalManager.Instance.JournalStepNumber
                                    + atStepEndString;
            }

            OutputTraceDebugMessageWithOutputFileStepInfo(e, outString);

            return outString;
        }

        /// <summary>
        /// This method is to be called for all exceptions that occur while in a journal.
        /// It outputs the trace/debug output and also writes it to the log file.
        /// </summary>
        /// <param name="message">the message to be outputted</param>
        /// <param name="e">the exception that occurred, if statement is in catch block use exception <see cref="Exception"/></param>
        /// <returns>the outputted line</returns>
        public static string OutputTraceDebugMessage(string message, Exception e)
        {
            string outString = message + " "
                                        + JournalManager.Instance.JournalFile
                                        + atStepString
                                        + JournalManager.Instance.JournalStepNumber
                                        + atStepEndString;

            OutputTraceDebugMessageWithOutputFileStepInfo(e, outString);

            return outString;
        }

        /// <summary>
        /// Every line goes to both Trace and the journal log in this order: message, exception type
        /// and text, stack trace, then inner exception detail.
        /// </summary>
        static void OutputTraceDebugMessageWithOutputFileStepInfo(Exception e, string outString)
        {
            Trace.WriteLine(outString);
            JournalManager.Instance.WriteToLog(outString);
            if (null != e)
            {
                var exceptionTypeInformation = string.Format(@"({0}): {1}", e.GetType().Name, e.Message);
                Trace.WriteLine(exceptionTypeInformation);
                JournalManager.Instance.WriteToLog(exceptionTypeInformation);
                Trace.WriteLine(e.StackTrace);
                JournalManager.Instance.WriteToLog(e.StackTrace);

                // TargetInvocationException wraps the error thrown by a method called through
                // reflection, so its inner exception carries the actual cause.
                if (e is TargetInvocationException && ((TargetInvocationException)e).InnerException != null)
                {
                    var innerException = "InnerException: " + Debug.FormatExceptionDebugOutput(e.InnerException);
                    Trace.WriteLine(innerException);
                    JournalManager.Instance.WriteToLog(innerException);
                }
            }
        }

        /// <summary>
        /// Example: {1, "a"} gives "1,a", and an empty array gives "". A null element throws at
        /// ToString.
        /// </summary>
        public static string ParamsToString(object[] parameters, bool quoteParametersIfNeeded = false)
        {
            var sb = new StringBuilder();
            foreach (var parameter in parameters)
            {
                if (sb.Length != 0)
                {
                    sb.Append(",");
                }
                var s = parameter.ToString();
                if (quoteParametersIfNeeded)
                {
                    s = StringHelper.QuoteIfContainsCommaOrComment(s);
                }
                sb.Append(s);
            }
            return sb.ToString();
        }

        /// <summary>
        /// This method is used to build the options portion of the journal tag for UI logging.
        /// It converts the object[] into a String containing all param values in the object seperated by commas.
        /// </summary>
        /// <param name="parameters"></param>
        /// <returns>the outputted string</returns>
        public static string BuildOptionsString(params object[] parameters)
        {
            // Convert.ToString turns null into "", so a null slot still adds a separator: (1,
            // null, 2) gives "1,,2".
            StringBuilder sb = new StringBuilder(string.Empty);

            bool first = true;
            for (int i = 0; i < parameters.Length; i++)
            {
                if (!first)
                {
                    sb.Append(",");
                }
                first = false;
                sb.Append(Convert.ToString(parameters[i]));
            }

            return sb.ToString();
        }

        /// <summary>
        /// An alternate version of BuildOptionsString, which prevents empty strings from adding a comma.
        /// This is used to better mimic .NET op strings
        /// </summary>
        /// <param name="parameters"></param>
        /// <returns></returns>
        public static string BuildOptionsStringSkippingEmpty(params object[] parameters)
        {
            // Null and empty values add neither text nor separator: (1, null, "", 2) gives "1,2".
            StringBuilder sb = new StringBuilder(string.Empty);

            bool first = true;
            for (int i = 0; i < parameters.Length; i++)
            {
                string toAppend = Convert.ToString(parameters[i]);

                if (!string.IsNullOrEmpty(toAppend))
                {
                    if (!first)
                    {
                        sb.Append(",");
                    }
                    first = false;
                    sb.Append(toAppend);
                }
            }
            return sb.ToString();
        }


        /// <summary>
        /// This makes a boolean into a string.  Since tag uses a 1 or 0
        /// need to return 'F' for false and 'T' for true
        /// </summary>
        /// <param name="value"></param>
        /// <returns></returns>
        public static string BooleanToString(bool value)
        {
            return value ? "T" : "F";
        }

        /// <summary>
        /// This makes a string into a boolean.  Having 'F'/'T' instead
        /// of '0'/'1' means that a simple Convert.ToBoolean() will fail.
        /// 
        /// Added simple error check.
        /// </summary>
        /// <param name="value"></param>
        /// <returns></returns>
        public static bool StringToBoolean(string value)
        {
            // Matches exactly and case-sensitively. "t", "True", "1" and every other value return
            // false. A null value throws.
            if (value.Equals("T"))
                value = "True";
            else if (value.Equals("F"))
                value = "False";
            else
                return false;

            return Convert.ToBoolean(value);

        }

        /// <summary>
        /// Standard wrapper around double.Parse() used for consistency, using invariant culture.
        /// </summary>
        /// <param name="s"></param>
        public static double ParseDouble(string s)
        {
            // Invariant culture makes "1.5" parse the same under any locale. Malformed text throws
            // FormatException.
            return double.Parse(s, CultureInfo.InvariantCulture);
        }


    }
}
