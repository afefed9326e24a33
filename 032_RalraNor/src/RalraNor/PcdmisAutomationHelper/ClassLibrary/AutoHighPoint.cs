/*
 * Maps a contact high-point feature between a PC-DMIS Command and plain fields. fromPcdmisCommand
 * reads the search mode, increment, tolerance, box size and midpoint after the AutoFeature base
 * has read its part, and toPcdmisCommand writes them back as text. The midpoint is a reference
 * object, so each constructor creates it and the copy constructor clones it. CompareTo works as an
 * equality test returning 0 or -1, and CompareWithPatternTo shifts this feature, compares it, then
 * shifts it back.
 */
namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    using Interfaces;
    using PCDLRN;
    using System;
    using System.Collections.Generic;

    public class AutoHighPoint : AutoFeature
    {
        /// <summary>
        /// Defaults to BOX, so a newly built feature writes "BOX" unless the mode is changed.
        /// </summary>
        private SearchModeTypeEnum searchMode = SearchModeTypeEnum.BOX;
        private double increment;
        private double tolerance;
        private double boxWidth;
        private double boxLength;
        /// <summary>
        /// Each constructor sets this to a Point, so updateWithOffset and toPcdmisCommand can use
        /// it before any command has been read.
        /// </summary>
        private IPoint midPoint;

        public SearchModeTypeEnum SearchMode
        {
            get { return searchMode; }
            set { searchMode = value; }
        }

        public double Increment
        {
            get { return increment; }
            set { increment = value; }
        }

        public double Tolerance
        {
            get { return tolerance; }
            set { tolerance = value; }
        }
        
        public double BoxWidth
        {
            get { return boxWidth; }
            set { boxWidth = value;}
        }
        
        public double BoxLength
        {
            get { return boxLength; }
            set { boxLength = value;}
        }

        public IPoint MidPoint
        {
            get { return midPoint; }
            set { midPoint = value;}
        }

        public override List<OBTYPE> SupportedCommandTypes
        {
            get { return new List<OBTYPE>() { OBTYPE.CONTACT_HIGH_POINT_FEATURE }; }
        }

        public AutoHighPoint()
        {
            midPoint = new Point();
        }

        public AutoHighPoint(Command cmdPcdmis)
        {
            midPoint = new Point();
            // midPoint is created first so it stays non-null if the read fails; the result is
            // discarded, so a command of another type leaves the defaults.
            fromPcdmisCommand(cmdPcdmis);
        }

        /// <summary>
        /// Copy Constructor
        /// </summary>
        private AutoHighPoint(AutoHighPoint inputHighPoint)
            : base(inputHighPoint)
        {
            // The copy constructor is private, so code outside the class copies through Clone.
            this.SearchMode = inputHighPoint.SearchMode;
            this.Increment = inputHighPoint.Increment;
            this.Tolerance = inputHighPoint.Tolerance;
            this.BoxWidth = inputHighPoint.BoxWidth;
            this.BoxLength = inputHighPoint.BoxLength;
            // MidPoint must be a Point instance; otherwise the cast yields null and the Clone call
            // throws.
            this.MidPoint = (inputHighPoint.MidPoint as Point).Clone() as Point;
        }

        #region Public Methods

        public override bool fromPcdmisCommand(Command cmdPcdmis)
        {
            if (cmdPcdmis.Type != OBTYPE.CONTACT_HIGH_POINT_FEATURE)
            {
                return false;
            }
            try
            {
                if (base.fromPcdmisCommand(cmdPcdmis) == false)
                {
                    return false;
                }

                // Only the exact text "BOX" selects BOX; any other text selects POINT.
                if (cmdPcdmis.GetText(ENUM_FIELD_TYPES.SEARCHMODE_TYPE, 0) == "BOX")
                {
                    this.SearchMode = SearchModeTypeEnum.BOX;
                }
                else
                {
                    this.SearchMode = SearchModeTypeEnum.POINT;
                }

                increment = Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.F_INCREMENT, 0));
                tolerance = Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.F_TOLERANCE, 0));
                boxWidth = Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.F_BOXWIDTH, 0));
                boxLength = Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.F_BOXLENGTH, 0));
                // A new Point replaces the old one, so any object still holding the previous
                // MidPoint reference is not changed.
                midPoint = new Point(
                    Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.MIDPOINT_X, 0)),
                    Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.MIDPOINT_Y, 0)),
                    Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.MIDPOINT_Z, 0))

                    );
            }
            catch (Exception)
            {
                // Fields assigned before the exception keep their new values, so the object can be
                // partly updated when false is returned.
                return false;
            }
            return true;
        }

        public override bool toPcdmisCommand(ref Command cmdPcdmis)
        {
            try
            {
                if (base.toPcdmisCommand(ref cmdPcdmis))
                {
                    // Enum ToString gives the member name, so BOX is written as "BOX" and read
                    // back as BOX; POINT is read back through the else branch.
                    cmdPcdmis.PutText(this.searchMode.ToString(), ENUM_FIELD_TYPES.SEARCHMODE_TYPE, 0);
                    cmdPcdmis.PutText(this.increment.ToString(), ENUM_FIELD_TYPES.F_INCREMENT, 0);
                    cmdPcdmis.PutText(this.tolerance.ToString(), ENUM_FIELD_TYPES.F_TOLERANCE, 0);
                    cmdPcdmis.PutText(this.boxWidth.ToString(), ENUM_FIELD_TYPES.F_BOXWIDTH, 0);
                    cmdPcdmis.PutText(this.boxLength.ToString(), ENUM_FIELD_TYPES.F_BOXLENGTH, 0);
                    cmdPcdmis.PutText(this.midPoint.X.ToString(), ENUM_FIELD_TYPES.MIDPOINT_X, 0);
                    cmdPcdmis.PutText(this.midPoint.Y.ToString(), ENUM_FIELD_TYPES.MIDPOINT_Y, 0);
                    cmdPcdmis.PutText(this.midPoint.Z.ToString(), ENUM_FIELD_TYPES.MIDPOINT_Z, 0);
                }
            }
            catch (Exception)
            {
                return false;

            }
            return true;
        }

        public override Command CreateCommand(PartProgram partProgram)
        {
            // The boolean returned by toPcdmisCommand is not checked; the added command is
            // returned either way.
            Command cmd = partProgram.Commands.Add(OBTYPE.CONTACT_HIGH_POINT_FEATURE, true);
            if (cmd != null)
            {
                this.toPcdmisCommand(ref cmd);
                return cmd;
            }
            return null;
        }

        public override int CompareTo(object obj)
        {
            if (!(obj is AutoHighPoint))
            {
                return -1;
            }

            AutoHighPoint inputHighPoint = obj as AutoHighPoint;

            if (base.CompareTo(obj as AutoFeature) != 0)
            {
                return -1;
            }
            if (this.SearchMode != inputHighPoint.SearchMode)
            {
                return -1;
            }
            // These doubles are compared exactly, so 1.0 and 1.0000001 count as different.
            if (this.Increment != inputHighPoint.Increment)
            {
                return -1;
            }
            if (this.tolerance != inputHighPoint.tolerance)
            {
                return -1;
            }
            if (this.boxWidth != inputHighPoint.boxWidth)
            {
                return -1;
            }
            if (this.boxLength != inputHighPoint.boxLength)
            {
                return -1;
            }
            if ((this.midPoint as Point).CompareTo(inputHighPoint.MidPoint) != 0)
            {
                return -1;
            }

            return 0;
        }
        /// <summary>
        /// After the base shift, the midpoint moves by the offset; for example, (0, 2, 0) moves a
        /// midpoint of (5, 5, 5) to (5, 7, 5).
        /// </summary>
        public override void updateWithOffset(double x, double y, double z)
        {
            base.updateWithOffset(x, y, z);
            this.MidPoint.X += x;
            this.MidPoint.Y += y;
            this.MidPoint.Z += z;
        }
        /// <summary>
        /// This object is shifted in place before the comparison and is restored afterwards.
        /// </summary>
        public override int CompareWithPatternTo(object obj, double x, double y, double z)
        {
            // The offset is applied to this feature, not to obj.
            updateWithOffset(x, y, z);
            int result = CompareTo(obj);
            updateWithOffset(-x, -y, -z);
            return result;
        }
        public override object Clone()
        {
            // Uses the private copy constructor, which clones MidPoint so the copy can be shifted
            // without moving the original.
            return new AutoHighPoint(this);
        }

        #endregion


    }
}
