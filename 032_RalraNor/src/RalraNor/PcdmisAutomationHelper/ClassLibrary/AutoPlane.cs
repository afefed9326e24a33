/*
 * Models a plane contact feature whose hits are laid out in rows, read from and written to a
 * CONTACT_PLANE_FEATURE command. The hits-per-row and row counts are read before the AutoFeature
 * base read, and their product becomes BasicHitsNum, so the base knows how many hits to read. The
 * write mirrors this by putting the counts into the command first. After the base fields it
 * handles the display, pattern and circular-move toggles, the boundary offset with its on/off
 * toggle, and an angle vector. It then passes the command to SelectedStrategy when one is set.
 */
using PCDLRN;
using System;
using System.Collections.Generic;
using RalraNor.PcdmisAutomationHelper.ClassLibrary;
using RalraNor.PcdmisAutomationHelper.Interfaces;

namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    public class AutoPlane : AutoFeature
    {        
        /// <summary>
        /// These defaults apply to new planes until a read or a copy replaces them.
        /// </summary>
        private DisplayTypeEnum displayType = DisplayTypeEnum.TRIANGLE;
        private PatternTypeEnum patternType = PatternTypeEnum.SQUARE;
        private CircularMovesEnum circularMove = CircularMovesEnum.STRAIGHT;
        private int hitsNum;
        private int rowsNum;
        private double boundaryOffset;
        private bool useBoundaryOffset;

        /// <summary>
        /// Read from and written to the unindexed ANGVEC fields; each constructor sets it to a new
        /// Vector.
        /// </summary>
        public IVector AngleVector
        {
            get;
            set;
        }

        public DisplayTypeEnum DisplayType
        {
            get
            {
                return displayType;
            }
            set
            {
                displayType = value;
            }
        }
        
        public PatternTypeEnum PatternType
        {
            get
            {
                return patternType;
            }
            set
            {
                patternType = value;
            }
        }

        public CircularMovesEnum CircularMove
        {
            get
            {
                return circularMove;
            }
            set
            {
                circularMove = value;
            }
        }
        
        /// <summary>
        /// Setting this also sets BasicHitsNum to the same value; fromPcdmisCommand then overwrites
        /// BasicHitsNum with hits times rows.
        /// </summary>
        public int HitsNum
        {
            get
            {
                return hitsNum;
            }
            set
            {
                hitsNum = value;
                BasicHitsNum = value;
            }
        }

        /// <summary>
        /// Setting this also sets the base row count BasicRowNum.
        /// </summary>
        public int RowsNum
        {
            get
            {
                return rowsNum;
            }
            set
            {
                rowsNum = value;
                BasicRowNum = value;
            }
        }
        
        public double BoundaryOffset
        {
            get
            {
                return boundaryOffset;
            }
            set
            {
                boundaryOffset = value;
            }
        }

        /// <summary>
        /// Read as false when the toggle is 1 and true otherwise; written as 2 for true and 1 for
        /// false.
        /// </summary>
        public bool UseBoundaryOffset
        {
            get
            {
                return useBoundaryOffset;
            }
            set
            {
                useBoundaryOffset = value;
            }
        }

        public override List<OBTYPE> SupportedCommandTypes
        {
            get
            {
                return new List<OBTYPE>() { OBTYPE.CONTACT_PLANE_FEATURE };
            }
        }

        #region CONSTRUCTORS

        public AutoPlane() : base()
        {
            AngleVector = new Vector();
        }

        /// <summary>
        /// The result of the read is dropped; a wrong command type leaves the field defaults and
        /// the fresh Vector.
        /// </summary>
        public AutoPlane(Command cmdPcdmis)
        {
            AngleVector = new Vector();
            fromPcdmisCommand(cmdPcdmis);
        }

        /// <summary>
        /// Creates the copy of the plane
        /// </summary>
        /// <param name="inputPlane"></param>
        public AutoPlane(AutoPlane inputPlane) : base(inputPlane)
        {
            displayType = inputPlane.DisplayType;
            patternType = inputPlane.PatternType;
            circularMove = inputPlane.CircularMove;

            hitsNum = inputPlane.HitsNum;
            rowsNum = inputPlane.RowsNum;

            boundaryOffset = inputPlane.BoundaryOffset;
            useBoundaryOffset = inputPlane.UseBoundaryOffset;
            // The angle vector is copied by value, so editing one does not change the other.
            AngleVector = new Vector();
            AngleVector.I = inputPlane.AngleVector.I;
            AngleVector.J = inputPlane.AngleVector.J;
            AngleVector.K = inputPlane.AngleVector.K;

        }
              
        #endregion

        public override bool fromPcdmisCommand(Command cmdPcdmis)
        {
            if(cmdPcdmis.Type != OBTYPE.CONTACT_PLANE_FEATURE)
            {
                return false;
            }
            
            try
            {
                // Convert.ToInt16 throws for non-integer text or values outside -32768 to 32767,
                // and the catch turns that into false.
                HitsNum = Convert.ToInt16(cmdPcdmis.GetText(ENUM_FIELD_TYPES.N_HITS));
                RowsNum = Convert.ToInt16(cmdPcdmis.GetText(ENUM_FIELD_TYPES.N_ROWS));

                // Example: 5 hits and 3 rows give BasicHitsNum 15, replacing the 5 set by the
                // HitsNum setter; the RowsNum setter has already set BasicRowNum to 3.
                BasicHitsNum = HitsNum * RowsNum;

               
                if (!base.fromPcdmisCommand(cmdPcdmis))
                {
                    return false;
                }

                // Toggle integers are cast straight to the enums; values with no named member
                // still cast.
                DisplayType = (DisplayTypeEnum)cmdPcdmis.get_GetToggleValue(ENUM_FIELD_TYPES.DISPLAY_TYPE);
                PatternType = (PatternTypeEnum)cmdPcdmis.get_GetToggleValue(ENUM_FIELD_TYPES.PATTERN_TYPE);
                CircularMove = (CircularMovesEnum)cmdPcdmis.get_GetToggleValue(ENUM_FIELD_TYPES.CIRC_TYPE);

                UseBoundaryOffset = (cmdPcdmis.get_GetToggleValue(ENUM_FIELD_TYPES.USE_BOUNDARY_OFFSET) == 1) ? false : true;
                BoundaryOffset = Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.BOUNDARY_OFFSET));
               
                // Assigned onto the existing AngleVector object, so anything else holding that
                // reference sees the new values.
                AngleVector.I = Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.ANGVEC_I));
                AngleVector.J = Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.ANGVEC_J));
                AngleVector.K = Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.ANGVEC_K));

                // With no SelectedStrategy, the strategy fields are skipped.
                SelectedStrategy?.fromPcdmisCommand(cmdPcdmis);               
            }
            catch (Exception)
            {
                return false;
            }

            return true;
        }

        public override bool toPcdmisCommand(ref Command cmdPcdmis)
        {
            try
            {
                // The counts go into the command before the base write, the same order in which
                // fromPcdmisCommand reads them.
                cmdPcdmis.PutText(HitsNum.ToString(), ENUM_FIELD_TYPES.N_HITS);
                cmdPcdmis.PutText(RowsNum.ToString(), ENUM_FIELD_TYPES.N_ROWS);

                if (base.toPcdmisCommand(ref cmdPcdmis))
                {
                    cmdPcdmis.SetToggleString((int)DisplayType, ENUM_FIELD_TYPES.DISPLAY_TYPE);
                    cmdPcdmis.SetToggleString((int)PatternType, ENUM_FIELD_TYPES.PATTERN_TYPE);
                    cmdPcdmis.SetToggleString((int)CircularMove, ENUM_FIELD_TYPES.CIRC_TYPE);

                    cmdPcdmis.SetToggleString(UseBoundaryOffset ? 2 : 1, ENUM_FIELD_TYPES.USE_BOUNDARY_OFFSET);
                    cmdPcdmis.PutText(BoundaryOffset.ToString(), ENUM_FIELD_TYPES.BOUNDARY_OFFSET);

                    cmdPcdmis.PutText(AngleVector.I.ToString(), ENUM_FIELD_TYPES.ANGVEC_I);
                    cmdPcdmis.PutText(AngleVector.J.ToString(), ENUM_FIELD_TYPES.ANGVEC_J);
                    cmdPcdmis.PutText(AngleVector.K.ToString(), ENUM_FIELD_TYPES.ANGVEC_K);
                    
                    // Runs last, after all plane fields are in the command.
                    SelectedStrategy?.toPcdmisCommand(ref cmdPcdmis);                   
                }
                else
                {
                    return false;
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
            Command cmd = partProgram.Commands.Add(OBTYPE.CONTACT_PLANE_FEATURE, true);
            if (cmd != null)
            {
                // Fills the new command. Null from Add returns null, and otherwise the command is
                // returned whatever the write reports.
                toPcdmisCommand(ref cmd);
            }
            return cmd;
        }

        public override int CompareTo(Object obj)
        {
            // Returns 0 for a match and -1 otherwise, including when the argument is not a plane.
            if (obj is AutoPlane)
            {
                AutoPlane inputPlane = obj as AutoPlane;

                if (base.CompareTo(obj as AutoFeature) != 0)
                {
                    return -1;
                }

                // The enums, counts and bool must match exactly. BoundaryOffset uses != with no
                // tolerance, so 1.0 and 1.0000001 count as different.
                if (DisplayType != inputPlane.DisplayType || PatternType != inputPlane.PatternType ||
                    CircularMove != inputPlane.CircularMove || HitsNum != inputPlane.HitsNum ||
                    RowsNum != inputPlane.RowsNum || BoundaryOffset != inputPlane.BoundaryOffset ||
                    UseBoundaryOffset != inputPlane.UseBoundaryOffset)
                {
                    return -1;
                }

                return 0;
            }

            return -1;
        }

        public override void updateWithOffset(Double x, Double y, Double z)
        {
            // Nothing plane-specific is shifted here; only the base shift is applied.
            base.updateWithOffset(x, y, z);
        }

        public override Int32 CompareWithPatternTo(Object obj, Double x, Double y, Double z)
        {
            // Shifts this plane, compares it, then shifts it back by the negated offset.
            updateWithOffset(x, y, z);
            int result = CompareTo(obj);
            updateWithOffset(-x, -y, -z);
            return result;
        }

        public override object Clone()
        {
            // Copies through the copy constructor.
            return new AutoPlane(this);
        }
    }
}
