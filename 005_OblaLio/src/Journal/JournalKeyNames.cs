using System;

using Button = System.Windows.Forms.Button;

namespace OblaLio.Journal
{
    /// <summary>
    /// Scene identifiers stored in journal lines. Recorded journals hold these exact strings, so
    /// changing a value breaks replay of existing files.
    /// </summary>
    public static class JournalScenes
    {
        public static string DesignScene = "DS";
        public static string MainForm = "MF";
        public static string GraphicsWindow = "GW";
    }

    /// <summary>
    /// Codes stored verbatim in journal files. Renaming a field leaves recorded journals intact,
    /// but changing a value does not. The fields are static but not readonly, so any code can
    /// reassign them at run time.
    /// </summary>
    public static class JournalKeyNames
    {
        public static string VC = "VC";
        public static string WC = "WC";
        public static string DC = "DC";
        public static string MC = "MC";
        public static string KC = "KC";
        public static string JAE = "JAE";
        public static string OC = "OC";
        public static string S = "S";
        public static string SSB = "SSB";
        public static string PS = "PS";
        public static string MI = "MI";
        public static string RI = "RI";
        public static string RS = "RS";
        public static string TQ = "TQ";
        public static string UAA = "UAA";
        public static string SOTG = "SOTG";
        public static string SOTR = "SOTR";
        public static string SF = "SF";
        public static string SFP = "SFP";
        public static string SFPR = "SFPR";
        public static string SFG = "SFG";
        public static string SE = "SE";
        public static string SCR = "SCR";
        public static string SFR = "SFR";
        public static string SCV = "SCV";
        public static string SEP = "SEP";
        public static string SMP = "SMP";
        public static string SCTR = "SCTR";
        public static string SEPT = "SEPT";
        public static string SEPP = "SEPP";
        public static string SCA = "SCA";
        public static string SCVP = "SCVP";
        public static string SGP = "SGP";
        public static string SGD = "SGD";
        public static string SAI = "SAI";
        public static string CDC = "CDC";
        public static string DT = "DT";
        public static string ZF = "ZF";
        public static string HR = "HR";
        public static string CVR = "CVR";
        /// <summary>
        /// The field name is spelled out, while the journal holds the short code "SSS".
        /// </summary>
        public static string ShowStoredSelection = "SSS";
        public static string UTZ = "UTZ";
        public static string UDP = "UDP";
        public static string ULD = "ULD";
        public static string USM = "USM";
        public static string USS = "USS";
        public static string USD = "USD";
        public static string ULS = "ULS";
        public static string ULT = "ULT";
        public static string UAT = "UAT";
        public static string UDD = "UDD";
        public static string UED = "UED";
        public static string USB = "USB";
        public static string UNL = "UNL";
        public static string UTT = "UTT";
        public static string UAS = "UAS";
        public static string UAP = "UAP";
        public static string UAZ = "UAZ";
        /// <summary>
        /// Opening and closing markers come in pairs around a block, so keep each pair's spellings
        /// in step.
        /// </summary>
        public static string UAlternate = "<UAlternate>";
        public static string UEndAlternate = "</UAlternate>";
        public static string USecondary = "<USecondary>";
        public static string UEndSecondary = "</USecondary>";
        public static string UAlternateSecondary = "<UAlternateSecondary>";
        public static string UEndAlternateSecondary = "</UAlternateSecondary>";
        public static string UFS = "UFS";
        /// <summary>
        /// These are stored as full words rather than short codes.
        /// </summary>
        public static string UApplyToFutureDocuments = "UApplyToFutureDocuments";
        public static string UApplyToCurrentObject = "UApplyToCurrentObject";
        public static string UHasOverrideUnits = "UHasOverrideUnits";
        public static string UMassType = "UMassType";
        public static string UDensityMass = "UDensityMass";
        public static string UDensityLength = "UDensityLength";
        public static string UDensityDerived = "UDensityDerived";

        /// <summary>
        /// Descriptive field names mapped to short stored codes.
        /// </summary>
        public static string UnitsMinorsInMajor = "UMIM";
        public static string UnitsMinorTickInterval = "UMTI";
        public static string DWGImport = "DWGImport";
        public static string DWGExport = "DWGExport";
        public static string EIT = "EIT";
    }

    /// <summary>
    /// Values written alongside the key names. "DC" also appears in JournalKeyNames, so the same
    /// text means different things depending on its position.
    /// </summary>
    public static class JournalKeyValues
    {
        public static string AC = "AC";
        public static string DC = "DC";
        public static string CA = "CA";
        public static string MM = "MM";
        public static string MU = "MU";
        public static string MD = "MD";
        public static string MDC = "MDC";
        public static string MTC = "MTC";
        public static string MER = "MER";
        public static string MLV = "MLV";
        public static string KD = "KD";
        public static string KU = "KU";
        public static string KDD = "KDD";
        public static string KUU = "KUU";
        public static string KDN = "KDN";
        public static string KUP = "KUP";
        public static string KPS = "KPS";
        public static string TA = "TA";
        public static string TC = "TC";
        public static string TRC = "TRC";
        public static string TGS = "TGS";
        public static string TAS = "TAS";
        public static string TD = "TD";
        public static string TFE = "TFE";
        public static string TDO = "TDO";
        public static string TL = "TL";
        public static string TM = "TM";
        public static string TFC = "TFC";
        public static string TS = "TS";
        public static string TDD = "TDD";
        public static string TRN = "TRN";
        public static string TVS = "TVS";
        /// <summary>
        /// The field names describe the action, and the journal stores the short code shown.
        /// </summary>
        public static string AdvTreeMouseHover = "ATMH";
        public static string AdvTreeSelect = "ATS";
        public static string AdvTreeSelectWithButton = "ATSB";
        public static string AdvTreeLabelEdit = "ATLE";
        public static string AdvTreeHyperlinkClick = "ATHL";
        public static string AdvTreeDragDrop = "ATDD";
        public static string OP = "OP";
        public static string OD = "OD";
        public static string OW = "OW";
        public static string OS = "OS";
        /// <summary>
        /// Stored as a full word, unlike its neighbours.
        /// </summary>
        public static string DELAY = "DELAY";
        public static string TreeGXSelect = "TGXS";
        public static string TreeGXMouseDoubleClick = "TGXMDC";
        public static string OV = "OV";
        public static string JV = "JV";
        public static string SIC = "SIC";
        public static string ISMM = "ISMM";
        public static string WV = "WV";
        public static string SBT = "SBT";
        public static string SBB = "SBB";
        public static string SBL = "SBL";
        public static string SBR = "SBR";
        public static string STT = "STT";
        public static string SHP = "SHP";
    }

    /// <summary>
    /// Structural keys of a journal line. "VC" also appears in JournalKeyNames with the same text.
    /// </summary>
    public static class JournalKeys
    {
        public static string KEY_CMD = "KEY_CMD";
        public static string UI_CMD = "UI_CMD";
        public static string UI_CMD_TEXTCHANGED = "UI_CMD_TEXTCHANGED";
        public static string UI_CMD_INITIALIZED = "UI_CMD_INITIALIZED";
        public static string COMMAND_CMD = "COMMAND_CMD";
        public static string OPTION_JOURNAL_VERSION = "OPTION_JOURNAL_VERSION";
        public static string OPTION_PIXELORPERCENT = "OPTION_PIXELORPERCENT";
        public static string WINDOWSIZE = "WINDOWSIZE";
        public static string STEP = "STEP";
        public static string NumWindows = "NumWindows";
        public static string Display = "Display";
        public static string Pixel = "Pixel";
        public static string Percentage = "Percentage";
        public static string VC = "VC";
        public static string ControlCmd = "ControlCmd";
        public static string CLICK = "CLICK";
        public static string Add = "Add";
        public static string Edit = "Edit";
        public static string Select = "Select";
        public static string Delete = "Delete";
    }

    /// <summary>
    /// Shortcut lines all begin with ShortCutPrefix. Unlike the classes above these fields are
    /// readonly, so their values cannot be reassigned at run time.
    /// </summary>
    public static class ShortCutJournalLines
    {
        public static readonly string ShortCutPrefix = "**";
        public static readonly string Delay = "**Delay";
        public static readonly string Pause = "**Pause";
        public static readonly string StartAVI = "**StartAVI";
        /// <summary>
        /// Opens a block that EndAcisOnly closes. PsOnly and EndPsOnly pair the same way.
        /// </summary>
        public static readonly string AcisOnly = "**AcisOnly";
        public static readonly string Break = "**Break";
        public static readonly string EndAcisOnly = "**EndAcisOnly";
        public static readonly string PsOnly = "**PsOnly";
        public static readonly string EndComment = "**EndComment";
        public static readonly string EndPsOnly = "**EndPsOnly";
        /// <summary>
        /// Opens a block closed by EndComment, which is declared earlier in this class.
        /// </summary>
        public static readonly string StartComment = "**StartComment";
        /// <summary>
        /// These two share their names with the JournalHelper properties that hold the matching
        /// settings.
        /// </summary>
        public static readonly string AutoScaleInfoUseJournalValues = "**AutoScaleInfoUseJournalValues";
        public static readonly string RotationInfoUseJournalValues = "**RotationInfoUseJournalValues";
        public static readonly string Comment = "**Comment";  //Single line comment, starts with **Comment string
        public static readonly string ReverseEdgeLoops = "**ReverseEdgeLoops";
        public static readonly string ForcePullToolAdd = "**ForcePullToolAdd"; // Assumes you are executing the SOTG command immediately - sets the UI into adding mode for booleans
        public static readonly string ForcePullToolCut = "**ForcePullToolCut"; // Assumes you are executing the SOTG command immediately - sets the UI into cutting mode for booleans
        public static readonly string Tag = "**Tag";
        public static readonly string InvokeDelay = "**InvokeDelay";
        public static readonly string ScreenShot = "**ScreenShot";
        public static readonly string JournalRunning = "**JournalRunning";

        //Tests designed to pause for a length of time - a future date may be of value do the journal (a self running test)
        //Use this to allow time to dump the system in to its "steady state" and seems to be needed to allow AVIComplete to work
        //Use Inactive time to become not running in a journal, not the best but effective in the short term
        public static readonly string InactiveTime = "**InactiveTime";

        //Provided however we're not using *paths* to journals, you should be able to get a meaningful elapsed
        //time run for a given test by running it through AS.NET.  AS.NET will need to run through the aisJournal flow
        //so don't assume you'll get anything valid/useful run through SC.
        //These are also used in circumstance where a particular *line* in the journal is troublesome - branch the file,
        //copy/paste the test and add these to the top and bottom of the test; run it and see what the *total* elapsed
        //time is for the test - if it takes like 1 sec or even 0.3 - it is likely the problem is actually with a LINE in the journal.
        public static readonly string EndTime = "**EndTime";
        /// <summary>
        /// Paired with EndTime, which is declared just above.
        /// </summary>
        public static readonly string BeginTime = "**BeginTime";

        /// <summary>
        /// Test designed to artificially take a long period of time before completing. Used for checking time limits.
        /// </summary>
        public static readonly string FaultTime = "**FaultTime";

        public static readonly string ModelerJournalCalls = "**ModelerJournalCalls";
        public static readonly string WaitForBackgroundLoad = "**WaitForBackgroundLoad";
        public static readonly string Incubator = "**Incubator";
        /// <summary>
        /// Identifiers cannot start with a digit, so the fields begin with "Bit" while the stored
        /// text keeps "**32BitOnly" and "**64BitOnly".
        /// </summary>
        public static readonly string Bit32Only = "**32BitOnly";
        public static readonly string Bit64Only = "**64BitOnly";
        public static readonly string EndBit32Only = "**End32BitOnly";
        public static readonly string EndBit64Only = "**End64BitOnly";

        public static readonly string CopiusModelerUndoOutput = "**CopiusModelerUndoOutput";

        // Internal debug configuration settings
        public static readonly string DebugSetIncubatorOption = "**DebugSetIncubatorOption";
        public static readonly string SetIncubatorOption = "**SetIncubatorOption";
        public static readonly string SetTranslatorOption = "**SetTranslatorOption";        
        public static readonly string TraceAutoFlush = "**TraceAutoFlush";
        public static readonly string SetDebugKey = "**SetDebugKey";
        public static readonly string RemoveDebugKey = "**RemoveDebugKey";
        public static readonly string DebugIncludeIndexInToString = "**DebugIncludeIndexInToString";
        public static readonly string TraceDumpCultureInfo = "**TraceDumpCultureInfo";
        public static readonly string DebugSetEnvironmentVariable = "**DebugSetEnvironmentVariable";
        public static readonly string DebugDumpUndoManager = "**DebugDumpUndoManager";

        /// <summary>
        /// Testing only.  Executes the PerformanceUtils.ComputeUncachedNominalTime function.
        /// Allows testing how long it takes to refacet all bodies in a file and the resulting memory cost.
        /// </summary>
        public static readonly string ComputeTimeToRefacetAllBodies = "**ComputeTimeToRefacetAllBodies";

        /// <summary>
        /// Testing only.  Executes the PerformanceUtils.ComputeTimeToDummyRefacetAllBodies function.
        /// Allows testing how long it takes to refacet all bodies in a file but the cost of the base template translation.
        /// </summary>
        public static readonly string ComputeTimeToDummyRefacetAllBodies = "**ComputeTimeToDummyRefacetAllBodies";

        /// <summary>
        /// Testing only.  Executes the PerformanceUtils.DumpPartsList function.
        /// Allows testing how long it takes to walk all parts __in a part__ and get information about the bodies.
        /// Given a part that contains a body, should include the time it takes to get ACIS information.
        /// Prints the time to the Journal output and the C:\temp\temp.txt results file.
        /// </summary>
        public static readonly string DumpPartsList = "**DumpPartsList";

        /// <summary>
        /// Testing only.  Executes the PerformanceUtils.DebugWriteModelerUseReport function.
        /// </summary>
        public static readonly string DebugWriteModelerMemoryUseReport = "**DebugWriteModelerMemoryUseReport";

        /// <summary>
        /// Push and pop come in pairs.
        /// </summary>
        public static readonly string ModelerPushDisableCaching = "**ModelerPushDisableCaching";
        public static readonly string ModelerPopDisableCaching = "**ModelerPopDisableCaching";

        public static readonly string DebugWriteMemoryUseReport = "**DebugWriteMemoryUseReport";

        /// <summary>
        /// Debugging only.  Show the statistics of the number of cached attribute tables for all attribute table types.
        /// </summary>
        public static readonly string DebugAttributeTableDefGetAllStatistics = "**DebugAttributeTableDefGetAllStatistics";

        /// <summary>
        /// These are Debug/Release specific 
        /// </summary>
        public static readonly string ReleaseOnly = "**ReleaseOnly";
        /// <summary>
        /// Release and debug blocks each open with one marker and close with its End counterpart.
        /// </summary>
        public static readonly string EndReleaseOnly = "**EndReleaseOnly";
        public static readonly string DebugOnly = "**DebugOnly";
        public static readonly string EndDebugOnly = "**EndDebugOnly";

        public static readonly string SetUICulture = "**SetUICulture";

        public static readonly string MassPropertiesTolerance = "**MassPropertiesTolerance";

        /// <summary>
        /// These are used to mark a block of journal calls to be Win version specific
        /// </summary>
        public static readonly string Win7Only = "**Win7Only";
        /// <summary>
        /// Each Windows-specific block opens with one marker and closes with the matching End
        /// marker.
        /// </summary>
        public static readonly string EndWin7Only = "**EndWin7Only";
        public static readonly string Win10Only = "**Win10Only";
        public static readonly string EndWin10Only = "**EndWin10Only";
        public static readonly string WinGeneralOnly = "**WinGeneralOnly";
        public static readonly string EndWinGeneralOnly = "**EndWinGeneralOnly";

        public static readonly string WaitForAsyncOperation = "**WaitForAsyncOperation";
        /// <summary>
        /// StartPerformance opens a section that EndPerformance closes.
        /// </summary>
        public static readonly string StartPerformance = "**StartPerformance";
        public static readonly string EndPerformance = "**EndPerformance";

      }
}
