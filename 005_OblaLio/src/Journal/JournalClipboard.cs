/*
 * Wraps the Windows Forms clipboard so that, while a journal is running, the program keeps its own
 * DataObject copy of what it places on the clipboard and answers reads from that copy instead of
 * the live system clipboard. Every setter writes the live clipboard first. Only in journal mode
 * does it then mirror the same data into the shared static field, under padlock. In journal mode
 * each getter and Contains check still touches the live clipboard but returns what the private
 * copy holds, so data placed on the clipboard by other programs does not show in the answer. When
 * the journal starts, stops or switches reader, the copy is dropped, so each session starts empty;
 * outside journal mode every call goes straight to the live clipboard.
 */
using System;
using System.Collections.Specialized;
using System.IO;
using System.Runtime.InteropServices;
using System.Threading.Tasks;
using System.Windows.Forms;
using System.Drawing;

namespace OblaLio.Journal
{
    /// <summary>
    /// All members are static. The static constructor subscribes to the journal events on first use
    /// of the class, so only changes that happen after that point reset the copy.
    /// </summary>
    public class JournalClipboard
    {
        // Retry Execution for clip tasks
        private static int RetryCount
        {
            get
            {
                // Count handed to RetryHelper: 5 normally, 6 while a journal is running. It is
                // recomputed on every read, so RetryClear, which reads it only inside its running
                // branch, normally passes 6, while RetrySetDataObject passes 5 or 6 depending on
                // the state at call time.
                int count = 5;
                if (JournalManager.Instance.IsJournalRunning)
                {
                    count++;
                }
                return count;
            }
        }

        /// <summary>
        /// Every read, write and reset of the clipboard field takes this lock, including the resets
        /// driven by journal events.
        /// </summary>
        private static readonly object padlock = new object();

        /// <summary>
        /// Journal-mode copy. Null means nothing has been set in the current session: getters then
        /// return false or null, and the first setter creates a new DataObject.
        /// </summary>
        private static DataObject clipboard = null;

        /// <summary>
        /// JournalClipboard class
        /// </summary>
        static JournalClipboard()
        {
            // Any change of reader or of running state empties the copy, so data set in one
            // session never answers reads in the next.
            JournalManager.Instance.JournalReaderChanged += Instance_JournalReaderChanged;
            JournalManager.Instance.JournalRunningChanged += Instance_JournalRunningChanged;
        }

        private static void Instance_JournalRunningChanged(object sender, ValueChangedEventArgs<bool> e)
        {
            ClearJournalClipboard();
        }

        private static void Instance_JournalReaderChanged(object sender, ValueChangedEventArgs<JournalReader> e)
        {
            ClearJournalClipboard();
        }

        /// <summary>
        /// Drops only the private copy; the live system clipboard is left as it is.
        /// </summary>
        private static void ClearJournalClipboard()
        {
            lock (padlock)
            {
                clipboard = null;
            }
        }

        static bool IsJournalRunning
        {
            get { return JournalManager.Instance.IsJournalRunning; }
        }

        #region Private methods

        /// <summary>
        /// Clear journal clipboard
        /// </summary>
        private static void Clear()
        {
            // The live clipboard is cleared first. If that throws, the journal copy is not cleared
            // and the exception reaches RetryClear.
            Clipboard.Clear();

            if (IsJournalRunning)
            {
                ClearJournalClipboard();
            }
        }

        #endregion Private methods

        #region Public methods

        /// <summary>
        /// Clears both clipboards and reports the outcome as a bool instead of throwing. In journal
        /// mode the clear runs through RetryHelper with RetryCount and a Task built around Clear;
        /// otherwise it runs once. Any exception that escapes, from Clear or from RetryHelper,
        /// yields false.
        /// </summary>
        public static bool RetryClear()
        {
            try
            {
                if (JournalManager.Instance.IsJournalRunning)
                {
                    RetryHelper.Execute<Exception>(RetryCount, new Task(() =>
                    {
                        Clear();
                    }));
                }
                else
                {
                    Clear();
                }

                return true;
            }
            catch (Exception)
            {
                return false;
            }

        }

        /// <summary>
        /// Check relationship between data presented in the clipboard and the specified audio format. 
        /// </summary>
        public static bool ContainsAudio()
        {
            // Journal branch: the answer comes from the private copy only.
            // InteractiveContainsAudio is still called and its result discarded, and because that
            // call sits inside the try, even an exception it rethrows ends as false here.
            if (IsJournalRunning)
            {
                try
                {
                    InteractiveContainsAudio();
                    lock (padlock)
                    {
                        if (clipboard != null)
                        {
                            return clipboard.ContainsAudio();
                        }
                    }
                }
                catch (Exception)
                {
                    // Do nothing...
                }
                // Reached when there is no copy or any step threw.
                return false;
            }
            else
            {
                return InteractiveContainsAudio();
            }
        }

        /// <summary>
        /// When the clipboard cannot be opened, ExternalException is raised and becomes false;
        /// every other exception is rethrown to the caller.
        /// </summary>
        private static bool InteractiveContainsAudio()
        {
            try
            {
                return Clipboard.ContainsAudio();
            }
            catch (ExternalException)
            {
                // Clipboard operation has failed after multiple attempts.
                return false;
            }
            catch (Exception)
            {
                throw;
            }
        }


        /// <summary>
        /// Check relationship between data presented in the clipboard and the specified Data format.
        /// </summary>
        public static bool ContainsData(string format)
        {
            if (IsJournalRunning)
            {
                // Unlike ContainsAudio, the live query here sits outside the try. An exception
                // other than ExternalException from InteractiveContainsData therefore leaves this
                // method even in journal mode.
                InteractiveContainsData(format);
                try
                {
                    lock (padlock)
                    {
                        if (clipboard != null)
                        {
                            // GetDataPresent(string) on a DataObject also counts formats the data
                            // can be converted to, because it auto-converts by default.
                            return clipboard.GetDataPresent(format);
                        }
                    }
                }
                catch (Exception)
                {
                    // Do nothing...
                }
                return false;
            }
            else
            {
                return InteractiveContainsData(format);
            }
        }

        /// <summary>
        /// Same error policy as InteractiveContainsAudio: a clipboard that cannot be opened reads
        /// as absent data, and anything else rethrows.
        /// </summary>
        private static bool InteractiveContainsData(string format)
        {
            try
            {
                return Clipboard.ContainsData(format);
            }
            catch (ExternalException)
            {
                // Clipboard operation has failed after multiple attempts.
                return false;
            }
            catch (Exception)
            {
                throw;
            }
        }

        public static bool ContainsFileDropList()
        {
            if (IsJournalRunning)
            {
                // The live query sits outside the try, as in ContainsData; its result is discarded
                // and the answer comes from the copy.
                InteractiveContainsFileDropList();
                try
                {
                    lock (padlock)
                    {
                        if (clipboard != null)
                        {
                            return clipboard.ContainsFileDropList();
                        }
                    }
                }
                catch (Exception)
                {
                    // Do nothing...
                }
                return false;
            }
            else
            {
                return InteractiveContainsFileDropList();
            }
        }

        /// <summary>
        /// ExternalException reads as no file list; other exceptions reach the caller.
        /// </summary>
        private static bool InteractiveContainsFileDropList()
        {
            try
            {
                return Clipboard.ContainsFileDropList();
            }
            catch (ExternalException)
            {
                // Clipboard operation has failed after multiple attempts.
                return false;
            }
            catch (Exception)
            {
                throw;
            }
        }

        public static bool ContainsImage()
        {
            if (IsJournalRunning)
            {
                // The live image check is outside the try, so a non-ExternalException propagates;
                // otherwise only the copy decides the result.
                InteractiveContainsImage();
                try
                {
                    lock (padlock)
                    {
                        if (clipboard != null)
                        {
                            return clipboard.ContainsImage();
                        }
                    }
                }
                catch (Exception)
                {
                    // Do nothing...
                }
                return false;
            }
            else
            {
                return InteractiveContainsImage();
            }
        }

        /// <summary>
        /// ExternalException reads as no image; other exceptions reach the caller.
        /// </summary>
        private static bool InteractiveContainsImage()
        {
            try
            {
                return Clipboard.ContainsImage();
            }
            catch (ExternalException)
            {
                // Clipboard operation has failed after multiple attempts.
                return false;
            }
            catch (Exception)
            {
                throw;
            }
        }

        /// <summary>
        /// Check relationship between data presented in the clipboard and the Text Data format.
        /// </summary>
        public static bool ContainsText()
        {
            if (IsJournalRunning)
            {
                try
                {
                    // The live call is inside the try, as in ContainsAudio, so any exception it
                    // raises ends as false.
                    InteractiveContainsText();
                    lock (padlock)
                    {
                        if (clipboard != null)
                        {
                            // Two tests. ContainsText checks for a text format, and if it says no,
                            // a non-empty GetText still counts. Example: a copy holding "abc"
                            // passes the first test and returns true; a copy with no text gets an
                            // empty string from GetText, so the result is false.
                            if (clipboard.ContainsText())
                            {
                                return true;
                            }
                            else
                            {
                                if (!String.IsNullOrEmpty(clipboard.GetText()))
                                {
                                    return true;
                                }
                            }
                        }
                    }
                }
                catch (Exception)
                {
                    // Do nothing...
                }
                return false;
            }
            else
            {
                return InteractiveContainsText();
            }
        }

        private static bool InteractiveContainsText()
        {
            try
            {
                return Clipboard.ContainsText();
            }
            catch (ExternalException)
            {
                // Clipboard operation has failed after multiple attempts.
                return false;
            }
            catch (Exception)
            {
                throw;
            }
        }

        public static bool ContainsText(TextDataFormat format)
        {
            if (IsJournalRunning)
            {
                // The live check runs outside the try; the exact text flavour asked for, such as
                // UnicodeText or Rtf, is then looked up in the copy.
                InteractiveContainsText(format);
                try
                {
                    lock (padlock)
                    {
                        if (clipboard != null)
                        {
                            return clipboard.ContainsText(format);
                        }
                    }
                }
                catch (Exception)
                {
                    // Do nothing...
                }
                return false;
            }
            else
            {
                return InteractiveContainsText(format);
            }
        }

        /// <summary>
        /// ExternalException reads as no text of that format; other exceptions rethrow.
        /// </summary>
        private static bool InteractiveContainsText(TextDataFormat format)
        {
            try
            {
                return Clipboard.ContainsText(format);
            }
            catch (ExternalException)
            {
                // Clipboard operation has failed after multiple attempts.
                return false;
            }
            catch (Exception)
            {
                throw;
            }
        }

        /// <summary>
        /// Retrieves the data from the clipboard that is associated with the specified Data format.
        /// </summary>
        public static object GetData(string format)
        {
            if (IsJournalRunning)
            {
                // We don't want to return the instance from the clipboard as it could be
                //  modified externally, so we dispose of it to demonstrate the last good
                //  state of the clipboard.

                Disposable.DisposeIfPossible(InteractiveGetData(format));
                try
                {
                    // The running state is checked a second time inside the try. If the journal
                    // stopped between the two checks, the method returns null instead of reading
                    // the copy.
                    if (IsJournalRunning)
                    {
                        lock (padlock)
                        {
                            if (clipboard != null)
                            {
                                return clipboard.GetData(format);
                            }
                        }
                    }
                }
                catch (Exception)
                {
                    // Do nothing...
                }
                // Null covers three cases: no copy, a stopped journal, or a read that threw.
                return null;
            }
            else
            {
                return InteractiveGetData(format);
            }
        }

        /// <summary>
        /// Unlike the Contains helpers, the Get helpers swallow every exception and return null, so
        /// a failed read and an empty clipboard look the same to callers.
        /// </summary>
        private static object InteractiveGetData(string format)
        {
            try
            {
                return Clipboard.GetData(format);
            }
            catch (ExternalException)
            {
                // Clipboard operation has failed after multiple attempts.            
            }
            catch (Exception)
            {
                // Catches the thread exception
            }
            return null;
        }

        /// <summary>
        /// Retrieves the data currently on the clipboard.
        /// </summary>
        public static IDataObject GetDataObject()
        {
            if (IsJournalRunning)
            {

                // We don't want to return the instance from the clipboard as it could be
                //  modified externally, so we dispose of it to demonstrate the last good
                //  state of the clipboard.

                Disposable.DisposeIfPossible(InteractiveGetDataObject());
                try
                {
                    lock (padlock)
                    {
                        if (clipboard != null)
                        {
                            // Hands out the shared DataObject itself. The lock covers only the
                            // null check and the return, so changes a caller later makes to the
                            // returned object alter the journal copy outside padlock.
                            return clipboard;
                        }
                    }
                }
                catch (Exception)
                {
                    // Do nothing...
                }
                return null;
            }
            else
            {
                return InteractiveGetDataObject();
            }
        }

        /// <summary>
        /// Returns null both when the clipboard cannot be opened and on any other exception.
        /// </summary>
        private static IDataObject InteractiveGetDataObject()
        {
            try
            {
                return Clipboard.GetDataObject();
            }
            catch (ExternalException)
            {
                // Clipboard operation has failed after multiple attempts.
            }
            catch (Exception)
            {
                // Catches the thread exception

            }
            return null;
        }

        /// <summary>
        /// Retrieves a list of file names from the clipboard.
        /// </summary>
        public static StringCollection GetFileDropList()
        {
            if (IsJournalRunning)
            {
                // The live read's result is discarded. Only the copy's list is returned, or null
                // when there is no copy or reading it threw.
                InteractiveGetFileDropList();
                try
                {
                    lock (padlock)
                    {
                        if (clipboard != null)
                        {
                            return clipboard.GetFileDropList();
                        }
                    }
                }
                catch (Exception)
                {
                    // Do nothing...
                }
                return null;
            }
            else
            {
                return InteractiveGetFileDropList();
            }
        }

        /// <summary>
        /// Any exception becomes null, so callers cannot tell a failure from an empty clipboard.
        /// </summary>
        private static StringCollection InteractiveGetFileDropList()
        {
            try
            {
                return Clipboard.GetFileDropList();
            }
            catch (ExternalException)
            {
                // Clipboard operation has failed after multiple attempts.
            }
            catch (Exception)
            {
                // Catches the thread exception
            }
            return null;
        }

        /// <summary>
        /// Retrieves an image from the clipboard.
        /// </summary>
        public static Image GetImage()
        {
            if (IsJournalRunning)
            {
                // We don't want to return the instance from the clipboard as it could be
                //  modified externally, so we dispose of it to demonstrate the last good
                //  state of the clipboard.

                Disposable.DisposeIfPossible(InteractiveGetImage());
                try
                {
                    lock (padlock)
                    {
                        if (clipboard != null)
                        {
                            // The image comes from the copy; null when no copy exists or reading
                            // throws.
                            return clipboard.GetImage();
                        }
                    }
                }
                catch (Exception)
                {
                    // Do nothing...
                }
                return null;
            }
            else
            {
                return InteractiveGetImage();
            }
        }

        /// <summary>
        /// Any exception becomes null.
        /// </summary>
        private static Image InteractiveGetImage()
        {
            try
            {
                return Clipboard.GetImage();
            }
            catch (ExternalException)
            {
                // Clipboard operation has failed after multiple attempts.
            }
            catch (Exception)
            {
                // Catches the thread exception

            }
            return null;
        }

        /// <summary>
        /// Retrieves text data from the clipboard in the Text format.
        /// </summary>
        public static string GetText()
        {
            if (IsJournalRunning)
            {
                // The result is discarded. No error can escape from this call, because
                // InteractiveGetText catches everything.
                InteractiveGetText();
                try
                {
                    lock (padlock)
                    {
                        if (clipboard != null)
                        {
                            // DataObject.GetText returns an empty string rather than null when the
                            // copy has no text, so callers see null only when no copy exists or
                            // reading failed.
                            return clipboard.GetText();
                        }
                    }
                }
                catch (Exception)
                {
                    // Do nothing...
                }
                return null;
            }
            else
            {
                return InteractiveGetText();
            }
        }

        private static string InteractiveGetText()
        {
            try
            {
                return Clipboard.GetText();
            }
            catch (ExternalException)
            {
                // Clipboard operation has failed after multiple attempts.
            }
            catch (Exception)
            {
                // Catches the thread exception
            }
            return null;
        }

        /// <summary>
        /// Retrieves text data from the clipboard in the specified Text format.
        /// </summary>
        public static string GetText(TextDataFormat format)
        {
            if (IsJournalRunning)
            {
                // As in GetText(), the live read is made and ignored; the copy answers for the
                // requested format.
                InteractiveGetText(format);
                try
                {
                    lock (padlock)
                    {
                        if (clipboard != null)
                        {
                            return clipboard.GetText(format);
                        }
                    }
                }
                catch (Exception)
                {
                    // Do nothing...
                }
                return null;
            }
            else
            {
                return InteractiveGetText(format);
            }
        }

        /// <summary>
        /// Any exception becomes null.
        /// </summary>
        private static string InteractiveGetText(TextDataFormat format)
        {
            try
            {
                return Clipboard.GetText(format);
            }
            catch (ExternalException)
            {
                // Clipboard operation has failed after multiple attempts.
            }
            catch (Exception)
            {
                // Catches the thread exception

            }
            return null;
        }

        /// <summary>
        /// Adds audio data to the clipboard.
        /// </summary>
        public static void SetAudio(byte[] audioBytes)
        {
            // The live clipboard is written without a try, so its exceptions reach the caller
            // before the copy is touched. That is the same outcome as the rethrowing try in the
            // other setters.
            Clipboard.SetAudio(audioBytes);
            if (IsJournalRunning)
            {
                lock (padlock)
                {
                    // Mirroring errors are swallowed by the catch below. A failed mirror leaves
                    // the copy as it was, while the live clipboard already holds the new data.
                    try
                    {
                        if (clipboard == null)
                        {
                            // Created on the first set of a session. Later sets add to the same
                            // DataObject, so it can hold several formats at once, e.g. text from
                            // SetText and an image from a later SetImage, while the live clipboard
                            // holds only the newest.
                            clipboard = new DataObject();
                        }
                        clipboard.SetAudio(audioBytes);
                        return;
                    }
                    catch (Exception)
                    {
                        // Never crash the app
                    }
                }
            }
        }

        /// <summary>
        /// Adds audio data to the clipboard.
        /// </summary>
        public static void SetAudio(Stream audioStream)
        {
            try
            {
                // The live write comes first; the rethrow lets its exception leave before any
                // journal state changes.
                Clipboard.SetAudio(audioStream);
            }
            catch (Exception)
            {
                throw;
            }

            if (IsJournalRunning)
            {
                lock (padlock)
                {
                    try
                    {
                        if (clipboard == null)
                        {
                            clipboard = new DataObject();
                        }
                        // The stream is mirrored into the copy alongside any formats already set
                        // this session.
                        clipboard.SetAudio(audioStream);
                        return;
                    }
                    catch (Exception)
                    {
                        // Never crash the app
                    }
                }
            }
        }

        /// <summary>
        /// Adds data to the clipboard using the specified format.
        /// </summary>
        public static void SetData(string format, object data)
        {
            try
            {
                // An exception from the live write ends the call here, and the copy is left
                // unchanged.
                Clipboard.SetData(format, data);
            }
            catch (Exception)
            {
                throw;
            }

            if (IsJournalRunning)
            {
                lock (padlock)
                {
                    try
                    {
                        if (clipboard == null)
                        {
                            clipboard = new DataObject();
                        }
                        // The format name is stored as given, and the copy keeps earlier formats
                        // alongside it.
                        clipboard.SetData(format, data);
                        return;
                    }
                    catch (Exception)
                    {
                        // Never crash the app
                    }
                }
            }
        }

        /// <summary>
        /// Adds non-persistent data to the clipboard.
        /// </summary>
        public static void SetDataObject(Object data)
        {
            try
            {
                // Clipboard.SetDataObject rejects null by throwing, and the rethrow ends the call,
                // so a null argument never reaches the mirroring branch.
                Clipboard.SetDataObject(data);
            }
            catch (Exception)
            {
                throw;
            }

            if (IsJournalRunning)
            {
                lock (padlock)
                {
                    try
                    {
                        // A DataObject argument replaces the copy outright, discarding formats set
                        // earlier in the session. A string is added as text. Any other object,
                        // including an IDataObject that is not a DataObject, goes to
                        // DataObject.SetData(object), which files it under a format derived from
                        // the object's type.
                        if (data is DataObject)
                        {
                            clipboard = data as DataObject;
                        }
                        else
                        {
                            if (clipboard == null)
                            {
                                clipboard = new DataObject();
                            }
                            if (data is string)
                            {
                                clipboard.SetText((string)data);
                            }
                            else
                            {
                                clipboard.SetData(data);
                            }
                        }
                        return;
                    }
                    catch (Exception)
                    {
                        // Never crash the app
                    }
                }
            }
        }

        /// <summary>
        /// Adds data to the system clipboard; the 'copy' flag specifies whether the data
        /// should remain on the clipboard after the application exits
        /// </summary>
        public static void SetDataObject(Object data, bool copy)
        {
            try
            {
                // The copy flag is passed only to the live clipboard. The journal mirror treats
                // data exactly as the one-argument overload does.
                Clipboard.SetDataObject(data, copy);
            }
            catch (Exception)
            {
                throw;
            }

            if (IsJournalRunning)
            {
                lock (padlock)
                {
                    try
                    {
                        // Same three-way choice as in the one-argument overload: replace with a
                        // DataObject, add a string as text, or add any other object by its type.
                        if (data is DataObject)
                        {
                            clipboard = data as DataObject;
                        }
                        else
                        {
                            if (clipboard == null)
                            {
                                clipboard = new DataObject();
                            }
                            if (data is string)
                            {
                                clipboard.SetText((string)data);
                            }
                            else
                            {
                                clipboard.SetData(data);
                            }
                        }
                        return;
                    }
                    catch (Exception)
                    {
                        // Never crash the app
                    }
                }
            }
        }

        /// <summary>
        /// Adds non-persistent data to the clipboard.
        /// </summary>
        public static void SetDataObject(Object data, bool copy, int retryTimes, int retryDelay)
        {
            try
            {
                // retryTimes and retryDelay apply only to the live write; the mirror is written
                // once under the lock.
                Clipboard.SetDataObject(data, copy, retryTimes, retryDelay);
            }
            catch (Exception)
            {
                throw;
            }

            if (IsJournalRunning)
            {
                lock (padlock)
                {
                    try
                    {
                        if (data is DataObject)
                        {
                            clipboard = data as DataObject;
                        }
                        else
                        {
                            if (clipboard == null)
                            {
                                clipboard = new DataObject();
                            }
                            if (data is string)
                            {
                                clipboard.SetText((string)data);
                            }
                            else
                            {
                                clipboard.SetData(data);
                            }
                        }
                        return;
                    }
                    catch (Exception)
                    {
                        // Never crash the app
                    }
                }
            }
        }

        /// <summary>
        /// Runs SetDataObject(data, copy) through RetryHelper with RetryCount: 6 in journal mode, 5
        /// otherwise. Unlike RetryClear, no exception is turned into a return value here.
        /// </summary>
        public static void RetrySetDataObject(Object data, bool copy)
        {
            RetryHelper.Execute<Exception>(RetryCount, new Task(() =>
            {
                SetDataObject(data, copy);
            }));
        }

        /// <summary>
        /// Adds a file drop list to the clipboard.
        /// </summary>
        public static void SetFileDropList(StringCollection filePaths)
        {
            try
            {
                // The live write comes first; its exceptions propagate before the journal copy is
                // touched.
                Clipboard.SetFileDropList(filePaths);
            }
            catch (Exception)
            {
                throw;
            }

            if (IsJournalRunning)
            {
                lock (padlock)
                {
                    try
                    {
                        if (clipboard == null)
                        {
                            clipboard = new DataObject();
                        }
                        // The file list is added to the copy next to any formats set earlier in
                        // the session.
                        clipboard.SetFileDropList(filePaths);
                        return;
                    }
                    catch (Exception)
                    {
                        // Never crash the app
                    }
                }
            }
        }

        /// <summary>
        /// Adds an Image to the clipboard.
        /// </summary>
        public static void SetImage(Image image)
        {
            try
            {
                // The live write comes first; its exceptions propagate before the journal copy is
                // touched.
                Clipboard.SetImage(image);
            }
            catch (Exception)
            {
                throw;
            }

            if (IsJournalRunning)
            {
                lock (padlock)
                {
                    try
                    {
                        if (clipboard == null)
                        {
                            clipboard = new DataObject();
                        }
                        // The image is added to the copy, and any text or other formats already
                        // present stay.
                        clipboard.SetImage(image);
                        return;
                    }
                    catch (Exception)
                    {
                        // Never crash the app
                    }
                }
            }
        }

        /// <summary>
        /// Adds data to the clipboard using the Text format.
        /// </summary>
        public static void SetText(string text)
        {
            try
            {
                // Live failures propagate; the copy changes only after the live write succeeded.
                Clipboard.SetText(text);
            }
            catch (Exception)
            {
                throw;
            }

            if (IsJournalRunning)
            {
                lock (padlock)
                {
                    try
                    {
                        if (clipboard == null)
                        {
                            clipboard = new DataObject();
                        }
                        // Stored in the copy under the default text format, alongside earlier
                        // formats.
                        clipboard.SetText(text);
                        return;
                    }
                    catch (Exception)
                    {
                        // Never crash the app
                    }
                }
            }
        }

        /// <summary>
        /// Adds data to the clipboard using the specified Text format.
        /// </summary>
        public static void SetText(string text, TextDataFormat format)
        {
            try
            {
                // The same format goes to both the live clipboard and the copy, so
                // ContainsText(format) in journal mode matches the format used here.
                Clipboard.SetText(text, format);
            }
            catch (Exception)
            {
                throw;
            }

            if (IsJournalRunning)
            {
                lock (padlock)
                {
                    try
                    {
                        if (clipboard == null)
                        {
                            clipboard = new DataObject();
                        }
                        clipboard.SetText(text, format);
                        return;
                    }
                    catch (Exception)
                    {
                        // Never crash the app
                    }
                }
            }
        }
        #endregion Public methods
    }
}
