using OblaLio.Helpers;
using System;
using System.Xml.Serialization;
using System.Diagnostics;
using System.Reflection;
using System.Windows.Forms;
using System.Xml.Schema;
using OblaLio.Xml.Serialization;
using OblaLio.Application;
using OblaLio.Serialization;
using OblaLio.Journal;

namespace OblaLio.Journal
{
    /// <summary>
    /// Provides the ability to serialize any object to a suitable journal argument string
    /// using Xml.
    /// </summary>
    /// <remarks>
    /// <h3>Using</h3>
    /// <b>MUST</b> be used for serializing object in journals.
    /// <para>Example:</para>
    /// <code>
    /// return JournalArgumentXmlSerializer&lt;SelectionValidation&gt;.ToString(this);
    /// </code>
    /// It <i>should not</i> be used with primitive types or other types that are
    /// easy and short to convert to string like an enum of another wrapper class where these objects
    /// might have a <c>string</c> or <c>ToString()</c> overloaded suitable for converting object to terse argument.
    /// <para> This class is mostly used for custom stuff. U're likely to never to be forced to use it unless U're working on the 
    /// journalling kernel.</para>
    /// <h3>Requirements</h3>
    /// If a serialized (<see cref="ToString"/>/<see cref="FromString"/>) object has a field that is not itself serializable U'll have to make that field implicitly serializable by decorating it
    /// with <see cref="XmlIgnoreAttribute"/> and implement <see cref="OblaLio.Helpers.IXmlCustomSerializable"/>.
    /// <para>Refer to <see cref="SelectionValidation"/> for an example.</para>
    /// </remarks>
    public static class JournalArgumentXmlSerializer
    {
        /// <summary>
        /// Serialize an object to a journal argument string.
        /// </summary>
        /// <param name="obj"></param>
        /// <returns>A <c>string</c> representing the serialized object in XML Format.</returns>
        public static string ToString<T>(T obj) where T:class
        {
            // This call is compiled away outside DEBUG builds, so release builds perform no check
            // before serializing.
            DebugEnsureSerializable<T>();
            return XmlNoNamespaceWriter.ToXmlString<T>(obj);
        }

        /// <summary>
        /// Unserializes an object using Xml.
        /// </summary>
        /// <typeparam name="T"></typeparam>
        /// <param name="s">the string that represents the serialized object in xml format</param>
        /// <returns>the unserialized object and <c>null</c> if unable to unserialized  in which case
        /// we get an error in the log file and the journal.
        /// </returns>
        public static T FromString<T>(string s) where T : class
        {
            try
            {
                // A new serializer is built on each call so the empty handlers below are attached
                // to exactly the instance used for this string.
                XmlSerializer<T> serializer = new XmlSerializer<T>();
                // Unknown attributes, elements and nodes are swallowed, so data written by a newer
                // format is dropped silently instead of failing the read. Members missing from the
                // XML keep their defaults.
                serializer.UnknownAttribute += new System.Xml.Serialization.XmlAttributeEventHandler(serializer_UnknownAttribute);
                serializer.UnknownElement += new System.Xml.Serialization.XmlElementEventHandler(serializer_UnknownElement);
                serializer.UnknownNode += new System.Xml.Serialization.XmlNodeEventHandler(serializer_UnknownNode);

                return XmlNoNamespaceWriter.FromXmlString<T>(s, serializer);
            }
            catch (Exception e)
            {
                // The title reports the step number currently being replayed as the journal line.
                string title = "An error occurred while reading validation data from the journal file at line " + JournalManager.Instance.JournalReplayingStepNumber;
                string message = e.Message;
                // Only one level of inner exception is appended. XmlSerializer usually wraps the
                // useful parse detail in an InvalidOperationException, so this level carries it.
                if (e.InnerException != null)
                {
                    message += "\n\n";
                    message += e.InnerException.Message;
                }
                // During regression tests no dialog is shown, so unattended runs never block. The
                // error is logged instead, and either way the caller receives null.
                if (!JournalHelper.IsJournalRunningRegressionTests)
                    UITaskDialog.MessageBox(
                        
                        null,
                        System.Reflection.Assembly.GetEntryAssembly().GetName().Name,
                        title, message, TaskDialogButtons.OK, (TaskDialogIcon)ErrorHandling.InternalError);
                else
                    JournalManager.LogValidationError(title);
                return null;
            }
        }
        /// <summary>
        /// Tells whether or not a given string could be serialized by the <c>JournalArgumentXmlSerializer</c>.
        /// </summary>
        /// <param name="arg"></param>
        /// <returns></returns>
        /// <remarks>
        /// This checks only the general form of the Xml representation, not whether or not the given
        /// argument can be indeed deserialized. It's necessary that all serialized arguments have the same
        /// root element, and that the argument is in XML format for reasons explained in the <see cref="ToString"/> method.
        /// </remarks>
        public static bool IsXmlArgument(string arg)
        {
            // Only the first and last characters are checked. Leading or trailing whitespace makes
            // valid XML return false, and a null arg throws.
            return arg.StartsWith("<") && arg.EndsWith(">");
        }
        /// <remarks>
        /// This could be a bad idea from the point of view of maintenance but it seems to work.
        /// If back compatibility is broken now or in the future this lines are worth looking after.
        /// 
        /// <para>*NOTE: * All this serializer events will raise a serialization error UITaskDialog which we don't want.
        /// we keep them here for explicitly swallowing the unknown elements and that will at least the journal file
        /// to be in a "triageable" state and not hidden behind an UITaskDialog.</para>
        /// </remarks>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        static void serializer_UnknownNode(object sender, System.Xml.Serialization.XmlNodeEventArgs e)
        {
        }

        /// <summary>
        /// Left empty on purpose: subscribing at all is what keeps the read from failing on unknown
        /// content.
        /// </summary>
        static void serializer_UnknownElement(object sender, System.Xml.Serialization.XmlElementEventArgs e)
        {
        }

        static void serializer_UnknownAttribute(object sender, System.Xml.Serialization.XmlAttributeEventArgs e)
        {
        }

        [Conditional("DEBUG")]
        static void DebugEnsureSerializable<T>()
        {
            // The attribute is looked up but the result is never used.
            System.SerializableAttribute attr = (SerializableAttribute)Attribute.GetCustomAttribute(
                typeof(T),
                typeof(SerializableAttribute)
                );
        }
    }
}
