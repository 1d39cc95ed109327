using OblaLio.Geometry;

namespace OblaLio.Journal
{
    /// <summary>
    /// Summary description for JournalMassPropertiesInfo.
    /// </summary>
    public class JournalMassPropertiesInfo
    {
        /// <summary>
        /// -1 means no journal line has been assigned.
        /// </summary>
        public long lineNumberInJournalFile = -1; // used for comparing mass properties information in reporting
        public JournalReader.JournalLineStates journalLineState = JournalReader.JournalLineStates.Both; // stores whether line is in record or playback file - used for comparing in reporting tool

        double volume;

        string hierName;

        double surfaceArea;

        bool isLayout;

        /// <summary>
        /// Equals and the string methods read this point. The X/Y/Z fields are copies taken at
        /// construction, so setting them later does not change this value.
        /// </summary>
        Point3D centerOfMass;

        double centerOfMassX = 0;
        double centerOfMassY = 0;
        double centerOfMassZ = 0;

        public double Volume
        {
            get { return volume; }
            set { volume = value; }
        }

        public string HierName
        {
            get { return hierName; }
            set { hierName = value; }
        }

        public double SurfaceArea
        {
            get { return surfaceArea; }
            set { surfaceArea = value; }
        }

        public bool IsLayout
        {
            get { return isLayout; }
            set { isLayout = value; }
        }

        public double CenterOfMassX
        {
            get { return centerOfMassX; }
            set { centerOfMassX = value; }
        }

        public double CenterOfMassY
        {
            get { return centerOfMassY; }
            set { centerOfMassY = value; }
        }

        public double CenterOfMassZ
        {
            get { return centerOfMassZ; }
            set { centerOfMassZ = value; }
        }

        public INominalBody nomBody;

        /// <summary>
        /// This is a flag that the report uses to mark this entry as processed when there
        /// are multple matches with this hash.
        /// </summary>
        public bool Tagged;

        /// <summary>
        /// This is true if two matches are performed and one item doesn't have a match.  This
        /// is known because after all the players are processed, items are processed that are
        /// both error false AND tagged false.
        /// </summary>
        public bool Error;

        /// <summary>
        /// "R" round-trip formatting lets the printed value parse back to the same double.
        /// </summary>
        const string doubleFormat = "R";

        public JournalMassPropertiesInfo(double volume, Point3D centerOfMass, string hierName,
            double surfaceArea, bool isLayout, INominalBody nomBody)
        {
            this.volume = volume;
            this.centerOfMass = centerOfMass;
            this.hierName = hierName;
            this.surfaceArea = surfaceArea;
            Tagged = false;
            this.isLayout = isLayout;

            this.centerOfMassX = centerOfMass.X;
            this.centerOfMassY = centerOfMass.Y;
            this.centerOfMassZ = centerOfMass.Z;

            this.nomBody = nomBody;
        }

        private JournalMassPropertiesInfo()
        {

        }

        /// <summary>
        /// The hash comes from the layout flag alone, the only value Equals compares exactly, so
        /// equal entries share a bucket.
        /// </summary>
        public override int GetHashCode()
        {
            return isLayout.GetHashCode();
        }

        // Equals is used by Hashtable to see if keys are the same
        // The hash includes a bunch of variables that are left out
        // so we need to make sure that even when keys are the same,
        // the rest of the variables are the same too.
        public override bool Equals(object other)
        {
            // Any other type throws InvalidCastException, and null throws on the next member
            // access.
            var thatObject = (JournalMassPropertiesInfo)other;
            JournalMassPropertiesInfo thisObject = this;


            // Compares layout flag, center of mass, volume, then surface area. HierName, nomBody
            // and the flags take no part.
            if (thatObject.isLayout != thisObject.isLayout)
                return false;

            // Compare center of mass.
            var validationTolerance = Options.Default.MassPropertiesValidationTolerance;
            if (validationTolerance.HasValue)
            {
                // Squared distance is tested against squared tolerance, which avoids a square
                // root. With tolerance 0.01, an offset of (0.006, 0.008, 0) has squared length
                // 0.0001, which is not below 0.0001, so the result is unequal.
                if ((thatObject.centerOfMass - thisObject.centerOfMass).MagnitudeSquared >=
                    validationTolerance.Value * validationTolerance.Value)
                    return false;
            }
            else if (thatObject.centerOfMass != thisObject.centerOfMass)
                return false;

            // Compare volume
            if (validationTolerance.HasValue)
            {
                // The same tolerance is applied as an absolute volume difference.
                if (System.Math.Abs(thatObject.volume - thisObject.volume) >= validationTolerance.Value)
                    return false;
            }
            else if (!Accuracy.EqualVolumes(thatObject.volume, thisObject.volume))
                return false;

            
            // Compare surface area
            if (!Accuracy.EqualAreas(thatObject.surfaceArea, thisObject.surfaceArea))
            {
                return false;
            }
            
            return true;
        }

        public override string ToString()
        {
            var x = centerOfMass.X;
            var y = centerOfMass.Y;
            var z = centerOfMass.Z;

            // Field order matches what FromString reads back. Numbers use the current culture's
            // default format, not "R".
            return string.Format("({0}, {1}, {2}), ({3}), ({4}), ({5}), ({6})", x, y, z, volume, surfaceArea, isLayout, hierName);
        }


        public string VolumeToString()
        {
            return string.Format("({0})", volume.ToString(doubleFormat));
        }

        public string CenterOfMassToString()
        {
            var x = centerOfMass.X;
            var y = centerOfMass.Y;
            var z = centerOfMass.Z;

            return string.Format("({0}, {1}, {2})", x.ToString(doubleFormat), y.ToString(doubleFormat), z.ToString(doubleFormat));
        }

        public string HierNameToString()
        {
            return string.Format("({0})", hierName);
        }

        public string SurfaceAreaToString()
        {
            return string.Format("({0})", surfaceArea.ToString(doubleFormat));
        }

        public string IsLayoutToString()
        {
            return string.Format("({0})", isLayout);
        }

        // This helps some to create a new JournalMassPropertiesInfo from a string.
        // This lets JournalManager read in the mass properties info from the journal
        // file during playback and have it recognized as a real JournalMassPropertiesInfo.
        public static JournalMassPropertiesInfo FromString(string s)
        {
            // Example: "(1, 2, 3), (4), (5), (False), (B)" splits into "1", "2", "3 ", " 4 " and
            // so on. double.Parse and bool.Parse accept the surrounding spaces. A name containing
            // ", " keeps only its first piece.
            s = s.Replace('(', ' ');
            s = s.Replace(')', ' ');
            s = s.Trim();
            string[] delimeter = { ", " };
            string[] parameters = s.Split(delimeter, System.StringSplitOptions.None);

            int i = 0;
            // Parsed with the current culture, so this must match the culture used by ToString.
            double x = double.Parse(parameters[i++]);
            double y = double.Parse(parameters[i++]);
            double z = double.Parse(parameters[i++]);
            double volume = double.Parse(parameters[i++]);
            double surfaceArea = double.Parse(parameters[i++]);
            bool isLayout = bool.Parse(parameters[i++]);
            string hierName = parameters[i++];
            hierName = hierName.Trim();
            var centerOfMass = new Point3D(x, y, z);
            // No body is attached to an instance rebuilt from text.
            return new JournalMassPropertiesInfo(volume, centerOfMass, hierName, surfaceArea, isLayout,null);
        }
    }
}
