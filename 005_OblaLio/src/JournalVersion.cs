using System;
using System.Windows.Forms;
using OblaLio.Journal;

namespace OblaLio
{
    /// <summary>
    /// This class is maintaining the journal version of the journal kernel.
    /// It is supposed to contain the versions that correspond to major feature changes.
    /// 
    /// SOP = standard operating procedure.
    /// In a nutshell, this version controller keeps track of different compatibility requirements by
    /// comparing a local kernel version and a constant version. Check it out.
    /// </summary>
    public static class JournalVersion
    { 
        #region Saving versions for major changes.
        /// <summary>
        /// Added: 05.11.2015
        /// Standard operating procedure about how to add a new version:
        /// 1. Declare a new static(!) constant(!) version below for the major change you're adding, ensuring that it is the greatest
        /// value already present (Example: if the latest version is 5.10 and we are planning to add a new feature, The new version
        /// should be 5.11 or greater). 
        /// 2. Call the IsCurrent() method from anywhere in the code where you might need to branch.
        /// </summary>
        #endregion

        #region New Selection Validation Version
        /// <summary>
        /// For New Selection Validation. Journals before this will only contain selection
        /// by name in the journal, without any kind of selection validation.
        /// Corresponds to journal version of OblaLio.2016 SP0
        /// </summary>
        /// Example:     if (JournalVersion.IsCurrent(JournalVersion.NewSelectionValidation))
        public const double NewSelectionValidation = 1.01;
        #endregion

        #region Methods
        /// <summary>
        /// Determines if journal version is the current version.
        /// </summary>
        /// <param name="version">The version to check</param>
        /// <returns>True if a version is the active version</returns>
        /// Example:     if (JournalVersion.IsCurrent(JournalVersion.NewSelectionValidation))
        public static bool IsCurrent(double version)
        {
            // We need to alow for a small rounding error
            return activeVersion + 0.0000000001 >= version;
        }

        /// <summary>
        /// This should be called only once at the beginning of the journal play.
        /// </summary>
        /// <remarks>Do Not call this method if you are not replaying a journal</remarks>
        /// <param name="value"></param>
        public static void SetActiveVersion(double value)
        {
            // Values above the latest known version, allowing the same 1e-10 tolerance, are
            // ignored and the previous active version is kept. With latestVersion 1.01, a journal
            // claiming 1.02 leaves activeVersion at 1.0, so newer-feature branches stay off
            // instead of taking paths this build does not know. Any value at or below the latest,
            // including zero or negatives, is accepted.
            if (!(value > latestVersion + 0.0000000001))
                activeVersion = value;
        }

        /// <summary>
        /// Provides the latest version of the Journalling Kernel.
        /// This property needs to be updated manually on official releases
        /// to match the version of the release.
        /// The SOP here is to leave this property as is until a new release is created.
        /// If we create a new major release, then we need to run this query about the versions union before Research Release:
        /// 
        /// SELECT u.* FROM versions AS u JOIN
        /// (SELECT MAX(Value) as maxx FROM versions) AS uu ON u.VALUE = uu.maxx
        /// 
        /// The VALUE needs to go on the LatestVersion property.
        ///  
        /// </summary>
        public static double LatestVersion
        {
            // IsCurrent compares against the active version, not this one. This value only caps
            // what SetActiveVersion will accept, so a new constant above it can never become
            // active until it is raised too.
            get { return latestVersion; }
        }
        #endregion
        #region Data members
        /// <summary>
        /// The biggest known version ever. Before the logic for versions is auto-saved in the Journal, before the 2016 SP1 release,
        /// the logic here is like this: every time you make a new version, after you release the code, you need to update the
        /// LatestVersion property here to contain the biggest version.
        /// This assures backwards compatibility in the worst case scenario when the journal didn't have how to save the versions.
        /// </summary>
        private static double latestVersion = 1.01;
        /// <summary>
        /// This variable holds the current version of the framework.
        /// </summary>
        private static double activeVersion = 1.0;
        #endregion
    }
}
