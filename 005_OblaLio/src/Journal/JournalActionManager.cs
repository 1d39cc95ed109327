/*
 * Keeps the recorded journal actions, newest first, together with named control objects and
 * several string lookup tables. The tables map short journal keys, scene keys, command class names
 * and operation names to readable words. The constructor fills them, and some sketch command
 * entries depend on a legacy behavior check made at that moment. Every Add*Item method replaces an
 * existing key instead of throwing. Every Find*Item method returns string.Empty on a miss, while
 * FindControl returns null.
 */
using System.Collections.Generic;
using OblaLio.Collections;

namespace OblaLio.Journal
{
    public class JournalActionManager
    {
        public bool InInvokeDelay
        {
            get { return inInvokeDelay; }
            set { inInvokeDelay = value; }
        }

        private bool inInvokeDelay;
        /// <summary>
        /// The field is typed as JournalActionList so that Add here runs the hiding Add, which
        /// inserts at index 0; this ordering is what makes FindName and Remove(string) hit the
        /// newest match.
        /// </summary>
        private readonly JournalActionList journalActions = new JournalActionList();

        /// <summary>
        /// Holds arbitrary objects under a name; it is separate from the journal actions and is
        /// only touched by AddControl, RemoveControl and FindControl.
        /// </summary>
        private readonly IDictionary<string, object> controlDictionary = new Dictionary<string, object>();
        private readonly IDictionary<string, string> viewDictionary = new Dictionary<string, string>();
        /// <summary>
        /// Maps journal keys to method names. Different keys can share one name, as TM and MM both
        /// give "MouseMove".
        /// </summary>
        private readonly IDictionary<string, string> methodDictionary = new Dictionary<string, string>();
        /// <summary>
        /// The op noun and op adjective tables are keyed by operation name. For example,
        /// "ValidateArea" gives noun "face" and adjective "area".
        /// </summary>
        private readonly IDictionary<string, string> opNounDictionary = new Dictionary<string, string>();
        private readonly IDictionary<string, string> opAdjectiveDictionary = new Dictionary<string, string>();
        /// <summary>
        /// The class noun and class adjective tables are keyed by command class name. For example,
        /// "OpenDesignCommand" gives noun "design" and adjective "opening".
        /// </summary>
        private readonly IDictionary<string, string> classNounDictionary = new Dictionary<string, string>();
        private readonly IDictionary<string, string> classAdjectiveDictionary = new Dictionary<string, string>();
        /// <summary>
        /// Maps an operation name to a phrase for its expected parent. For example,
        /// "ValidateFaceSelection" gives "setting of selection", which reads as the adjective
        /// "setting" and noun "selection" registered for SetSelectionCommand.
        /// </summary>
        private readonly IDictionary<string, string> expectedOpParentDictionary = new Dictionary<string, string>();

        /// <summary>
        /// Fills every lookup table. Because each Add*Item replaces an existing key, a later
        /// registration of the same key wins over an earlier one, including any JournalKeyValues
        /// constant that equals a later literal.
        /// </summary>
        public JournalActionManager()
        {
            // Each constant is used as a key, and its value is the method name returned by
            // FindMethodDictionaryItem.
            AddMethodDictionaryItem(JournalKeyValues.TGS, "GroupSelection");
            AddMethodDictionaryItem(JournalKeyValues.TAS, "AltSelection");
            AddMethodDictionaryItem(JournalKeyValues.TM, "MouseMove");
            AddMethodDictionaryItem(JournalKeyValues.TA, "AfterCheck");
            AddMethodDictionaryItem(JournalKeyValues.TC, "Click");
            AddMethodDictionaryItem(JournalKeyValues.TRC, "RightClick");
            AddMethodDictionaryItem(JournalKeyValues.TD, "MouseDown");
            AddMethodDictionaryItem(JournalKeyValues.TFE, "FolderExpand");
            AddMethodDictionaryItem(JournalKeyValues.TL, "MouseLeave");
            AddMethodDictionaryItem(JournalKeyValues.TFC, "FolderCollapse");
            AddMethodDictionaryItem(JournalKeyValues.TDD, "DragDrop");
            AddMethodDictionaryItem(JournalKeyValues.TS, "Selection");
            AddMethodDictionaryItem(JournalKeyValues.TDO, "DragOver");
            AddMethodDictionaryItem(JournalKeyValues.TRN, "RenameTreeNode");
            AddMethodDictionaryItem(JournalKeyValues.STT, "TimerTick");
            AddMethodDictionaryItem(JournalKeyValues.SHP, "StructureHandlePending");
            AddMethodDictionaryItem(JournalKeyValues.TVS, "VerticalScroll");

            // AdvTree keys reuse method names already used above, such as "DragDrop", so different
            // control families can resolve to the same name.
            AddMethodDictionaryItem(JournalKeyValues.AdvTreeMouseHover, "MouseHover");
            AddMethodDictionaryItem(JournalKeyValues.AdvTreeSelect, "Select");
            AddMethodDictionaryItem(JournalKeyValues.AdvTreeSelectWithButton, "SelectWithButton");
            AddMethodDictionaryItem(JournalKeyValues.AdvTreeLabelEdit, "LabelEdit");
            AddMethodDictionaryItem(JournalKeyValues.AdvTreeHyperlinkClick, "HyperlinkClick");
            AddMethodDictionaryItem(JournalKeyValues.AdvTreeDragDrop, "DragDrop");

            AddMethodDictionaryItem(JournalKeyValues.TreeGXSelect, "Select");
            AddMethodDictionaryItem(JournalKeyValues.TreeGXMouseDoubleClick, "DoubleClick");

            // These keys map to setting names such as "JournalVersion" and "SetDelay" rather than
            // to control events.
            AddMethodDictionaryItem(JournalKeyValues.OV, "LegacyBehaviorVersion");
            AddMethodDictionaryItem(JournalKeyValues.JV, "JournalVersion");
            AddMethodDictionaryItem(JournalKeyValues.OP, "PixelOrPercentage");
            AddMethodDictionaryItem(JournalKeyValues.OD, "Display");
            AddMethodDictionaryItem(JournalKeyValues.OW, "Window");
            AddMethodDictionaryItem(JournalKeyValues.OS, "SnapOnOffOptions");
            AddMethodDictionaryItem(JournalKeyValues.DELAY, "SetDelay");

            // Literal codes are registered alongside the constants and are looked up the same way.
            AddMethodDictionaryItem("SSOC", "OptionsCommand");
            AddMethodDictionaryItem("SOC", "SnapOptionsCommand");
            AddMethodDictionaryItem("SIC", "SelectedIndexChanged");
            AddMethodDictionaryItem("ISMM", "InferredSelectionMouseMove");

            AddMethodDictionaryItem(JournalKeyValues.AC, "TabChange");
            AddMethodDictionaryItem(JournalKeyValues.DC, "DocWindowClose");
            AddMethodDictionaryItem(JournalKeyValues.CA, "InputContextActivated");

            AddMethodDictionaryItem(JournalKeyValues.MM, "MouseMove");
            AddMethodDictionaryItem(JournalKeyValues.MD, "MouseDown");
            AddMethodDictionaryItem(JournalKeyValues.MDC, "MouseDoubleClick");
            AddMethodDictionaryItem(JournalKeyValues.MTC, "MouseTripleClick");
            AddMethodDictionaryItem(JournalKeyValues.MU, "MouseUp");

            // Several keys collapse onto one name: KDD and KDN both give "KeyDownMethod", and KUU
            // and KUP both give "KeyUpMethod". KD and KU keep separate names.
            AddMethodDictionaryItem(JournalKeyValues.KD, "KeyDown");
            AddMethodDictionaryItem(JournalKeyValues.KDD, "KeyDownMethod");
            AddMethodDictionaryItem(JournalKeyValues.KUU, "KeyUpMethod");
            AddMethodDictionaryItem(JournalKeyValues.KDN, "KeyDownMethod");
            AddMethodDictionaryItem(JournalKeyValues.KPS, "KeyPressMethod");
            AddMethodDictionaryItem(JournalKeyValues.KUP, "KeyUpMethod");
            AddMethodDictionaryItem(JournalKeyValues.KU, "KeyUp");
            AddMethodDictionaryItem(JournalKeyValues.MLV, "MouseLeaveMethod");
            AddMethodDictionaryItem(JournalKeyValues.MER, "MouseEnterMethod");

            AddMethodDictionaryItem("SBT", "VScrollBarTop");
            AddMethodDictionaryItem("SBB", "VScrollBarBottom");
            AddMethodDictionaryItem("SBL", "HScrollBarLeft");
            AddMethodDictionaryItem("SBR", "HScrollBarRight");

            // The "Do"-prefixed names map to the same event name as the short keys, so looking up
            // "DoClick" and TC both return "Click".
            AddMethodDictionaryItem("OC", "OptionsCommand");
            AddMethodDictionaryItem("DoTabChange", "TabChange");
            AddMethodDictionaryItem("DoFolderCollapseChange", "FolderCollapse");
            AddMethodDictionaryItem("DoFolderExpandChange", "FolderExpand");
            AddMethodDictionaryItem("DoSelection", "Selection");
            AddMethodDictionaryItem("DoClick", "Click");
            AddMethodDictionaryItem("DoMouseDown", "MouseDown");
            AddMethodDictionaryItem("DoMouseLeave", "MouseLeave");
            AddMethodDictionaryItem("DoMouseMove", "MouseMove");
            AddMethodDictionaryItem("DoAfterCheck", "AfterCheck");

            // DS-1 to DS-4 are literal keys for numbered design scenes. Any other suffix finds
            // nothing, so FindViewDictionaryItem returns string.Empty for it.
            AddViewDictionaryItem(JournalScenes.MainForm, "MainForm");
            AddViewDictionaryItem(JournalScenes.GraphicsWindow, "GraphicsWindow");
            AddViewDictionaryItem(JournalScenes.DesignScene, "DesignScene");
            AddViewDictionaryItem("DS-1", "DesignScene-1");
            AddViewDictionaryItem("DS-2", "DesignScene-2");
            AddViewDictionaryItem("DS-3", "DesignScene-3");
            AddViewDictionaryItem("DS-4", "DesignScene-4");

            // Class entries come as a noun and adjective pair under the same class name.
            AddClassNounDictionaryItem("SetSelectionCommand", "selection");
            AddClassAdjectiveDictionaryItem("SetSelectionCommand", "setting");

            AddClassNounDictionaryItem("OpenDocumentCommand", "design");
            AddClassAdjectiveDictionaryItem("OpenDocumentCommand", "opening");
            AddClassNounDictionaryItem("OpenDesignCommand", "design");
            AddClassAdjectiveDictionaryItem("OpenDesignCommand", "opening");

            // Op entries here come in triples: noun, adjective and expected parent, all under the
            // same operation name.
            AddOpNounDictionaryItem("ValidateFileExists", "design");
            AddOpAdjectiveDictionaryItem("ValidateFileExists", "open");
            AddExpectedOpParentDictionaryItem("ValidateFileExists", "opening of design");

            AddOpNounDictionaryItem("ValidateFullFileExists", "design");
            AddOpAdjectiveDictionaryItem("ValidateFullFileExists", "open");
            AddExpectedOpParentDictionaryItem("ValidateFullFileExists", "opening of design");

            AddOpNounDictionaryItem("ValidateDesignOpened", "design");
            AddOpAdjectiveDictionaryItem("ValidateDesignOpened", "open");
            AddExpectedOpParentDictionaryItem("ValidateDesignOpened", "opening of design");

            AddOpNounDictionaryItem("ValidateDesignSaved", "design");
            AddOpAdjectiveDictionaryItem("ValidateDesignSaved", "save");
            AddExpectedOpParentDictionaryItem("ValidateDesignSaved", "saving of design");

            AddOpNounDictionaryItem("ValidateFaceSelection", "face");
            AddOpAdjectiveDictionaryItem("ValidateFaceSelection", "count");
            AddExpectedOpParentDictionaryItem("ValidateFaceSelection", "setting of selection");

            AddOpNounDictionaryItem("ValidateEdgeSelection", "edge");
            AddOpAdjectiveDictionaryItem("ValidateEdgeSelection", "count");
            AddExpectedOpParentDictionaryItem("ValidateEdgeSelection", "setting of selection");

            AddOpNounDictionaryItem("ValidateArea", "face");
            AddOpAdjectiveDictionaryItem("ValidateArea", "area");
            AddExpectedOpParentDictionaryItem("ValidateArea", "setting of selection");

            AddOpNounDictionaryItem("ValidateLength", "edge");
            AddOpAdjectiveDictionaryItem("ValidateLength", "length");
            AddExpectedOpParentDictionaryItem("ValidateLength", "setting of selection");

            AddOpNounDictionaryItem("ValidateBitmap", "bitmap");
            AddOpAdjectiveDictionaryItem("ValidateBitmap", "comparison");
            AddExpectedOpParentDictionaryItem("ValidateBitmap", "comparison of bitmap");

            AddOpNounDictionaryItem("ValidateAutoScaleCenter", "autoscale");
            AddOpAdjectiveDictionaryItem("ValidateAutoScaleCenter", "center");
            AddExpectedOpParentDictionaryItem("ValidateAutoScaleCenter", "autoscaling of design");

            AddOpNounDictionaryItem("ValidateAutoScaleScale", "autoscale");
            AddOpAdjectiveDictionaryItem("ValidateAutoScaleScale", "scale");
            AddExpectedOpParentDictionaryItem("ValidateAutoScaleScale", "autoscaling of design");

            AddClassNounDictionaryItem("AutoscaleCommand", "autoscale command");
            AddClassAdjectiveDictionaryItem("AutoscaleCommand", "running");

            // The check runs once, at construction. Only one branch's class names get entries, so
            // a lookup of the other branch's names returns string.Empty, and changing the legacy
            // setting later does not change these tables.
            if (LegacyBehavior.IsLegacy(1.109))
            {
                AddClassNounDictionaryItem("SketchPolylineCommand", "polyline");
                AddClassAdjectiveDictionaryItem("SketchPolylineCommand", "adding");

                AddClassNounDictionaryItem("SketchSweepArcCommand", "sweep arc");
                AddClassAdjectiveDictionaryItem("SketchSweepArcCommand", "adding");

                AddClassNounDictionaryItem("SketchTangentArcCommand", "tangent arc");
                AddClassAdjectiveDictionaryItem("SketchTangentArcCommand", "adding");

                AddClassNounDictionaryItem("SketchThreePointArcCommand", "three point");
                AddClassAdjectiveDictionaryItem("SketchThreePointArcCommand", "adding");
            }
            else
            {
                AddClassNounDictionaryItem("SketchTrimmedCurveCommand", "trimmed curve");
                AddClassAdjectiveDictionaryItem("SketchTrimmedCurveCommand", "adding");
            }

            // The dimension, drawing format, attribute table, notes and file type ops get a noun
            // and adjective but no expected parent. FindOpParentDictionaryItem therefore returns
            // string.Empty for names such as "ValidateDimensionCreation".
            AddClassNounDictionaryItem("CreateDimensionCommand", "a new driven dimension (IDimension)");
            AddClassAdjectiveDictionaryItem("CreateDimensionCommand", "in creation");
            AddOpNounDictionaryItem("ValidateDimensionCreation", "dimension text");
            AddOpAdjectiveDictionaryItem("ValidateDimensionCreation", "string");

            AddClassNounDictionaryItem("ValidateDimensionsCommand", "all dimension value text");
            AddClassAdjectiveDictionaryItem("ValidateDimensionsCommand", "in validation");
            AddOpNounDictionaryItem("ValidateDimensionCount", "number of dimensions");
            AddOpAdjectiveDictionaryItem("ValidateDimensionCount", "count");
            AddOpNounDictionaryItem("ValidateDimensionText", "dimension text");
            AddOpAdjectiveDictionaryItem("ValidateDimensionText", "string");

            AddClassNounDictionaryItem("RedlineShowAllOldDimensionValuesCommand", "original dimension values");
            AddClassAdjectiveDictionaryItem("RedlineShowAllOldDimensionValuesCommand", "in display");
            AddOpNounDictionaryItem("ValidateRedlineShowAllOldDimensionValuesCount", "number of dimensions");
            AddOpAdjectiveDictionaryItem("ValidateRedlineShowAllOldDimensionValuesCount", "count");
            AddOpNounDictionaryItem("ValidateRedlineShowAllOldDimensionValuesText", "dimension text");
            AddOpAdjectiveDictionaryItem("ValidateRedlineShowAllOldDimensionValuesText", "string");

            AddClassNounDictionaryItem("ValidateDrawingFormatCommand", "drawing format information");
            AddClassAdjectiveDictionaryItem("ValidateDrawingFormatCommand", "in validation");
            AddOpNounDictionaryItem("ValidateFormatName", "format");
            AddOpAdjectiveDictionaryItem("ValidateFormatName", "name");
            AddOpNounDictionaryItem("ValidateFormatSheetNumber", "format");
            AddOpAdjectiveDictionaryItem("ValidateFormatSheetNumber", "sheet number");
            AddOpNounDictionaryItem("ValidateSheetHeight", "sheet");
            AddOpAdjectiveDictionaryItem("ValidateSheetHeight", "Height");
            AddOpNounDictionaryItem("ValidateSheetWidth", "sheet");
            AddOpAdjectiveDictionaryItem("ValidateSheetWidth", "Width");

            AddClassNounDictionaryItem("ModifyAnnotationCommand", "leader");
            AddClassAdjectiveDictionaryItem("ModifyAnnotationCommand", "creating");
            AddOpNounDictionaryItem("ValidateLeaderCreation", "leader points");
            AddOpAdjectiveDictionaryItem("ValidateLeaderCreation", "count");

            // StartPoint, MidPoint and EndPoint share the noun "sketch object" and the same parent
            // phrase, and differ only in their adjective.
            AddOpNounDictionaryItem("StartPoint", "sketch object");
            AddOpAdjectiveDictionaryItem("StartPoint", "start point");
            AddExpectedOpParentDictionaryItem("StartPoint", "addition of sketch object");

            AddOpNounDictionaryItem("MidPoint", "sketch object");
            AddOpAdjectiveDictionaryItem("MidPoint", "mid point");
            AddExpectedOpParentDictionaryItem("MidPoint", "addition of sketch object");

            AddOpNounDictionaryItem("EndPoint", "sketch object");
            AddOpAdjectiveDictionaryItem("EndPoint", "end point");
            AddExpectedOpParentDictionaryItem("EndPoint", "addition of sketch object");

            // The noun contains a dotted type name; it is stored and returned as plain text.
            AddClassNounDictionaryItem("ValidateAttributeTableCommand",
                "all Presentation.AttributeTable color overrides");
            AddClassAdjectiveDictionaryItem("ValidateAttributeTableCommand", "in validation");
            AddOpNounDictionaryItem("ValidateNumberOfColors", "number of unique overridden colors");
            AddOpAdjectiveDictionaryItem("ValidateNumberOfColors", "count");
            AddOpNounDictionaryItem("OverrideColorValue", "override color value");
            AddOpAdjectiveDictionaryItem("OverrideColorValue", "ARGB");
            AddOpNounDictionaryItem("OverriddenObjectCount", "number of objects set to this specific color");
            AddOpAdjectiveDictionaryItem("OverriddenObjectCount", "count");

            AddClassNounDictionaryItem("ValidateNotesCommand", "all notes text");
            AddClassAdjectiveDictionaryItem("ValidateNotesCommand", "in validation");
            AddOpNounDictionaryItem("ValidateNoteCount", "number of notes");
            AddOpAdjectiveDictionaryItem("ValidateNoteCount", "count");
            AddOpNounDictionaryItem("ValidateNoteText", "note text");
            AddOpAdjectiveDictionaryItem("ValidateNoteText", "string");

            AddClassNounDictionaryItem("ValidateFileTypesCommand", "file types");
            AddClassAdjectiveDictionaryItem("ValidateFileTypesCommand", "in validation");
            AddOpNounDictionaryItem("FileTypeCount", "number of file types");
            AddOpAdjectiveDictionaryItem("FileTypeCount", "count");
            AddOpNounDictionaryItem("FileType", "file type");
            AddOpAdjectiveDictionaryItem("FileType", "string");

            AddClassNounDictionaryItem("ValidateCalculateProjectedAreaCommandResults", "Projected Area");
            AddClassAdjectiveDictionaryItem("ValidateCalculateProjectedAreaCommandResults", "in validation");

            // "Area" is a generic operation name with noun "Area" and adjective "value" and no
            // parent entry.
            AddOpNounDictionaryItem("Area", "Area");
            AddOpAdjectiveDictionaryItem("Area", "value");
        }

        #region Items Manager

        /// <summary>
        /// Delegates to JournalActionList.Add, so the action goes to index 0. Nothing checks for
        /// duplicates, so the same action can be present twice.
        /// </summary>
        public void Add(JournalAction journalAction)
        {
            journalActions.Add(journalAction);
        }

        /// <summary>
        /// A missing name is ignored, because Dictionary.Remove returns false. A null name throws
        /// ArgumentNullException.
        /// </summary>
        public void RemoveControl(string name)
        {
            controlDictionary.Remove(name);
        }

        /// <summary>
        /// Removing first turns Add into a replace, so registering an existing name swaps its
        /// object instead of throwing the duplicate-key exception Dictionary.Add would raise.
        /// </summary>
        public void AddControl(string name, object o)
        {
            controlDictionary.Remove(name);
            controlDictionary.Add(name, o);
        }

        /// <summary>
        /// Returns null on a miss, which callers cannot tell apart from a control registered with a
        /// null object.
        /// </summary>
        public object FindControl(string name)
        {
            object control;
            if (controlDictionary.TryGetValue(name, out control))

                return control;
            return null;
        }

        /// <summary>
        /// Uses the same remove-then-add replace pattern as AddControl; all the Add*Item methods
        /// below follow it for their own table.
        /// </summary>
        public void AddViewDictionaryItem(string name, string str)
        {
            viewDictionary.Remove(name);
            viewDictionary.Add(name, str);
        }

        /// <summary>
        /// string.Empty on a miss cannot be told apart from a key that is mapped to an empty
        /// string.
        /// </summary>
        public string FindViewDictionaryItem(string name)
        {
            string str;
            if (viewDictionary.TryGetValue(name, out str))
                return str;
            return string.Empty;
        }

        public void AddMethodDictionaryItem(string name, string otherName)
        {
            methodDictionary.Remove(name);
            methodDictionary.Add(name, otherName);
        }

        /// <summary>
        /// For example, "DoClick" returns "Click" and an unknown key returns string.Empty. Lookups
        /// are case-sensitive, because the dictionary uses the default string comparer.
        /// </summary>
        public string FindMethodDictionaryItem(string name)
        {
            string str;
            if (methodDictionary.TryGetValue(name, out str))
                return str;
            return string.Empty;
        }

        public void AddOpNounDictionaryItem(string name, string otherName)
        {
            opNounDictionary.Remove(name);
            opNounDictionary.Add(name, otherName);
        }

        /// <summary>
        /// For example, "ValidateSheetHeight" returns "sheet", and the matching adjective lookup
        /// returns "Height" with its capital letter kept.
        /// </summary>
        public string FindOpNounDictionaryItem(string name)
        {
            string str;
            if (opNounDictionary.TryGetValue(name, out str))
                return str;
            return string.Empty;
        }

        public void AddOpAdjectiveDictionaryItem(string name, string otherName)
        {
            opAdjectiveDictionary.Remove(name);
            opAdjectiveDictionary.Add(name, otherName);
        }

        public string FindOpAdjectiveDictionaryItem(string name)
        {
            string str;
            if (opAdjectiveDictionary.TryGetValue(name, out str))
                return str;
            return string.Empty;
        }

        public void AddClassNounDictionaryItem(string name, string otherName)
        {
            classNounDictionary.Remove(name);
            classNounDictionary.Add(name, otherName);
        }

        /// <summary>
        /// For example, "AutoscaleCommand" returns "autoscale command" here and "running" from the
        /// class adjective lookup.
        /// </summary>
        public string FindClassNounDictionaryItem(string name)
        {
            string str;
            if (classNounDictionary.TryGetValue(name, out str))
                return str;
            return string.Empty;
        }

        public void AddClassAdjectiveDictionaryItem(string name, string otherName)
        {
            classAdjectiveDictionary.Remove(name);
            classAdjectiveDictionary.Add(name, otherName);
        }

        public string FindClassAdjectiveDictionaryItem(string name)
        {
            string str;
            if (classAdjectiveDictionary.TryGetValue(name, out str))
                return str;
            return string.Empty;
        }

        public void AddExpectedOpParentDictionaryItem(string name, string otherName)
        {
            expectedOpParentDictionary.Remove(name);
            expectedOpParentDictionary.Add(name, otherName);
        }

        /// <summary>
        /// Reads the table filled by AddExpectedOpParentDictionaryItem. For example,
        /// "ValidateBitmap" returns "comparison of bitmap", while "ValidateDimensionCreation"
        /// returns string.Empty because no parent was registered for it.
        /// </summary>
        public string FindOpParentDictionaryItem(string name)
        {
            string str;
            if (expectedOpParentDictionary.TryGetValue(name, out str))
                return str;

            return string.Empty;
        }

        #endregion

        /// <summary>
        /// The cast cannot fail, since JournalActionList derives from List&lt;JournalAction&gt;.
        /// The helper receives the list in newest-first order.
        /// </summary>
        public IList<JournalAction> Journals
        {
            get { return ListHelper.AsReadOnly<JournalAction>((IList<JournalAction>)journalActions); }
        }

        /// <summary>
        /// List.Remove deletes only the first element equal to the argument. If the action was
        /// added twice, only the newest occurrence goes and the older one stays.
        /// </summary>
        public void Remove(JournalAction journalAction)
        {
            if (!journalActions.Contains(journalAction))
                return;
            journalActions.Remove(journalAction);
        }

        /// <summary>
        /// FindName returns the first match from the front, which is the newest action with that
        /// name, so only that one is removed. A name with no match does nothing.
        /// </summary>
        public void Remove(string name)
        {
            JournalAction journalAction = FindName(name);
            if (journalAction != null)
            {
                journalActions.Remove(journalAction);
            }
        }

        /// <summary>
        /// Clears the journal actions only; the controls and all lookup tables keep their entries.
        /// </summary>
        public void RemoveAll()
        {
            journalActions.Clear();
        }

        /// <summary>
        /// Scans from the front, so the newest action with an equal name wins. string.Equals is
        /// ordinal and case-sensitive. A null name matches nothing and yields null, but an action
        /// whose Name is null throws NullReferenceException.
        /// </summary>
        public JournalAction FindName(string name)
        {
            foreach (JournalAction action in journalActions)
            {
                if (action.Name.Equals(name))
                    return action;
            }
            return null;
        }
    }
}
