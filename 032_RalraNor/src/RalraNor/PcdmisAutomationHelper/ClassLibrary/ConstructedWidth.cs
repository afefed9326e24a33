/*
 * Maps a 2D or 3D constructed width feature to and from PCDLRN commands. fromPcdmisCommand sets
 * Type from the command's type and lets the base class read the shared feature data. It then reads
 * the polar R/A/H points, the lengths, the in/out type and the two best-fit toggles.
 * toPcdmisCommand writes the same fields back after the base class has written its part.
 * CreateCommand adds a command of the type named by Type and fills it through toPcdmisCommand.
 * Clone goes through the copy constructor, and CompareTo treats lengths within 0.00001 as equal.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using RalraNor.PcdmisAutomationHelper.Interfaces;

namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    /// <summary>
    /// Class used to represent pcdmis 2d or 3d constructed width feature
    /// </summary>
    public class ConstructedWidth : ConstructedFeature
    {
        /// <summary>
        /// Defaults to 3D; CreateCommand uses this value to choose which command type to add to the
        /// part program.
        /// </summary>
        private ConstructedWidthTypeEnum type = ConstructedWidthTypeEnum.CONST_WIDTH3D_FEATURE;
        /// <summary>
        /// Gets/sets
        /// </summary>
        public ConstructedWidthTypeEnum Type
        {
            get { return this.type; }
            set { this.type = value; }
        }

        private double theoLength;
        /// <summary>
        /// Gets/sets
        /// </summary>
        public double TheoLength
        {
            get { return this.theoLength; }
            set { this.theoLength = value; }
        }

        private double measLength;
        /// <summary>
        /// Gets/sets
        /// </summary>
        public double MeasLength
        {
            get { return this.measLength; }
            set { this.measLength = value; }
        }

        private InOutTypeEnum inOutType = InOutTypeEnum.OUT;
        /// <summary>
        /// Gets/sets
        /// </summary>
        public InOutTypeEnum InOutType
        {
            get { return this.inOutType; }
            set { this.inOutType = value; }
        }

        private ConstructedWidthBestfitType1Enum bestFitMathType1 = ConstructedWidthBestfitType1Enum.BFRE;
        /// <summary>
        /// Gets/sets
        /// </summary>
        public ConstructedWidthBestfitType1Enum BestFitMathType1
        {
            get { return this.bestFitMathType1; }
            set { this.bestFitMathType1 = value; }
        }

        private ConstructedWidthBestfitType2Enum bestFitMathType2 = ConstructedWidthBestfitType2Enum.LEAST_SQR;
        /// <summary>
        /// Gets/sets
        /// </summary>
        public ConstructedWidthBestfitType2Enum BestFitMathType2
        {
            get { return this.bestFitMathType2; }
            set { this.bestFitMathType2 = value; }
        }

        /// <summary>
        /// X, Y and Z hold R, A and H. It stays null unless a polar command is read or a caller
        /// sets it, and toPcdmisCommand writes the polar theoretical fields only when it is
        /// non-null.
        /// </summary>
        private IPoint theoRAH;
        /// <summary>
        /// Gets/sets
        /// </summary>
        public IPoint TheoRAH
        {
            get { return this.theoRAH; }
            set { this.theoRAH = value; }
        }

        /// <summary>
        /// Same layout and null handling as TheoRAH, but for the measured R, A and H fields.
        /// </summary>
        private IPoint measRAH;
        /// <summary>
        /// Gets/sets
        /// </summary>
        public IPoint MeasRAH
        {
            get { return this.measRAH; }
            set { this.measRAH = value; }
        }

        /// <summary>
        /// Gets the supported pcdcmd types
        /// </summary>
        public override List<PCDLRN.OBTYPE> SupportedCommandTypes
        {
            // Builds a new list on every call; toPcdmisCommand checks the target command's type
            // against it.
            get { return new List<PCDLRN.OBTYPE>() { PCDLRN.OBTYPE.CONST_WIDTH2D_FEATURE, PCDLRN.OBTYPE.CONST_WIDTH3D_FEATURE }; }
        }

        /// <summary>
        /// Default Constructor
        /// </summary>
        public ConstructedWidth()
        {
            // Type is not reset here, so it keeps its field default of 3D until fromPcdmisCommand
            // or a caller changes it.
            this.initialize();
        }
        /// <summary>
        /// Constructor
        /// </summary>
        /// <param name="cmd">
        /// A pcdmis command
        /// </param>
        public ConstructedWidth(PCDLRN.Command cmd)
        {
            this.initialize();
            // The bool result is discarded, so a command of an unsupported type leaves every
            // member at its default value.
            this.fromPcdmisCommand(cmd);
        }

        /// <summary>
        /// Copy constructor
        /// </summary>
        /// <param name="feature">
        /// Constructed Width feature to copy
        /// </param>
        public ConstructedWidth(ConstructedWidth feature)
            : base(feature)
        {
            this.Type = feature.Type;

            this.BestFitMathType1 = feature.BestFitMathType1;
            this.BestFitMathType2 = feature.BestFitMathType2;
            this.InOutType = feature.InOutType;
            this.MeasLength = feature.MeasLength;
            this.TheoLength = feature.TheoLength;

            // The points are cloned rather than shared, so later changes to one object's points do
            // not affect the copy.
            if (feature.TheoRAH != null)
                this.TheoRAH = ((Point)feature.TheoRAH).Clone() as Point;

            if (feature.MeasRAH != null)
                this.MeasRAH = ((Point)feature.MeasRAH).Clone() as Point;
        }

        /// <summary>
        /// Initalizes data members
        /// </summary>
        private void initialize()
        {
            this.theoLength = 0.0;
            this.measLength = 0.0;
            this.inOutType = InOutTypeEnum.OUT;
            this.bestFitMathType1 = ConstructedWidthBestfitType1Enum.BFRE;
            this.bestFitMathType2 = ConstructedWidthBestfitType2Enum.LEAST_SQR;
            // With both points null, toPcdmisCommand skips the polar fields and CompareTo skips
            // the point checks.
            this.theoRAH = null;
            this.measRAH = null;
        }

        /// <summary>
        /// Creates a copy of this Constructed Width object
        /// </summary>
        /// <returns>
        /// Object which is a copy of this Constructed Width 
        /// </returns>
        public override object Clone()
        {
            return new ConstructedWidth(this);
        }

        /// <summary>
        /// Compares two Constructed Width object
        /// </summary>
        /// <param name="obj">
        /// ConstructedWidth object to compare to
        /// </param>
        /// <returns>
        /// -1 if not equal and the 0 if equal
        /// </returns>
        public override int CompareTo(object obj )
        {
            if (obj is ConstructedWidth)
            {
                // Any difference in the base class data makes the objects unequal before the width
                // fields are checked.
                if (base.CompareTo(obj) != 0)
                    return -1;

                ConstructedWidth ccon = obj as ConstructedWidth;
                // Lengths use a tolerance: 10.000004 and 10.0 differ by 0.000004, so they count as
                // equal. A point is compared only when this object's point is non-null, so a null
                // point here matches any point on the other side.
                if ((this.Type != ccon.Type) ||
                    Math.Abs(this.TheoLength - ccon.TheoLength) > 0.00001 ||
                    Math.Abs(this.MeasLength - ccon.MeasLength) > 0.00001 ||
                    this.InOutType != ccon.InOutType ||
                    this.BestFitMathType1 != ccon.BestFitMathType1 ||
                    this.BestFitMathType2 != ccon.BestFitMathType2 
                    ||(TheoRAH != null && ((Point)TheoRAH).CompareTo(ccon.TheoRAH) != 0 )||                    
                    (MeasRAH != null && ((Point)MeasRAH).CompareTo(ccon.MeasRAH) != 0)
                    )
                    return -1;

                return 0;
            }
            return -1;
        }

        /// <summary>
        /// Populates pcdmis command data
        /// </summary>
        /// <param name="cmd">
        /// The pcdmis command to pull data from
        /// </param>
        /// <returns>
        /// True if command contained data otherwise false
        /// </returns>
        public override bool fromPcdmisCommand(PCDLRN.Command cmd)
        {
            // Type is set before the base class read, so it stays updated even when that read
            // fails and the method returns false.
            if (cmd.Type == PCDLRN.OBTYPE.CONST_WIDTH3D_FEATURE)
                this.Type = ConstructedWidthTypeEnum.CONST_WIDTH3D_FEATURE;
            else if (cmd.Type == PCDLRN.OBTYPE.CONST_WIDTH2D_FEATURE)
                this.Type = ConstructedWidthTypeEnum.CONST_WIDTH2D_FEATURE;
            else
                return false;

            if (!base.fromPcdmisCommand(cmd))
                return false;

            double tr = 0, ta = 0, th = 0;
            // Points are read only for polar coordinates. Each point is assigned only when all
            // three of its values parse; otherwise any earlier point is kept.
            if (this.CoordinateType == CoordinateTypeEnum.POLAR)
            {
                if (double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.THEO_R, 0), out tr) &&
                    double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.THEO_A, 0), out ta) &&
                    double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.THEO_H, 0), out th))
                {
                    this.TheoRAH = new Point(tr, ta, th);
                }
                if (double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.MEAS_R, 0), out tr) &&
                    double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.MEAS_A, 0), out ta) &&
                    double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.MEAS_H, 0), out th))
                {
                    this.MeasRAH = new Point(tr, ta, th);
                }
            }

            // TryParse writes straight into the fields, so text that does not parse sets the
            // length to 0.
            double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.THEO_LENGTH, 0), out this.theoLength);
            double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.MEAS_LENGTH, 0), out this.measLength);

            // The field text must match an InOutTypeEnum name exactly, including letter case. Any
            // other text makes Enum.Parse throw an ArgumentException, which leaves this method.
            this.InOutType = (InOutTypeEnum)InOutTypeEnum.Parse(typeof(InOutTypeEnum),cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.INOUT_TYPE, 0));
            // The toggle values at index 1 and 2 are cast directly to the two best-fit enums, with
            // no range check.
            this.BestFitMathType1 = (ConstructedWidthBestfitType1Enum)cmd.get_GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.BF_MATH_TYPE, 1);
            this.BestFitMathType2 = (ConstructedWidthBestfitType2Enum)cmd.get_GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.BF_MATH_TYPE, 2);           

            return true;
        }

        /// <summary>
        /// Populates pcdmis command data
        /// </summary>
        /// <param name="cmdPcdmis">
        /// The pcdmis command to set data to
        /// </param>
        /// <returns>
        /// True if command contained data otherwise false
        /// </returns>
        public override bool toPcdmisCommand(ref PCDLRN.Command cmdPcdmis)
        {
            // Any supported type is accepted, so a 3D-typed object can fill a 2D command; Type is
            // not compared with the command's type.
            if (!this.SupportedCommandTypes.Contains(cmdPcdmis.Type))
                return false;

            // The base class fields are written first; if that fails, none of the width fields are
            // written.
            if (!base.toPcdmisCommand(ref cmdPcdmis))
                return false;

            // The point's X, Y and Z go to the R, A and H fields, which mirrors the order used by
            // fromPcdmisCommand.
            if (this.TheoRAH != null)
            {
                cmdPcdmis.PutText(this.TheoRAH.X.ToString(), PCDLRN.ENUM_FIELD_TYPES.THEO_R, 0);
                cmdPcdmis.PutText(this.TheoRAH.Y.ToString(), PCDLRN.ENUM_FIELD_TYPES.THEO_A, 0);
                cmdPcdmis.PutText(this.TheoRAH.Z.ToString(), PCDLRN.ENUM_FIELD_TYPES.THEO_H, 0);
            }

            if (this.MeasRAH != null)
            {
                cmdPcdmis.PutText(this.MeasRAH.X.ToString(), PCDLRN.ENUM_FIELD_TYPES.MEAS_R, 0);
                cmdPcdmis.PutText(this.MeasRAH.Y.ToString(), PCDLRN.ENUM_FIELD_TYPES.MEAS_A, 0);
                cmdPcdmis.PutText(this.MeasRAH.Z.ToString(), PCDLRN.ENUM_FIELD_TYPES.MEAS_H, 0);
            }

            cmdPcdmis.PutText(this.TheoLength.ToString(), PCDLRN.ENUM_FIELD_TYPES.THEO_LENGTH, 0);
            // Numbers are written with ToString(), so their decimal format follows the current
            // culture.
            cmdPcdmis.PutText(this.MeasLength.ToString(), PCDLRN.ENUM_FIELD_TYPES.MEAS_LENGTH, 0);
            // The in/out type is written both as its enum name and as a toggle index from its
            // integer value; fromPcdmisCommand reads the name back.
            cmdPcdmis.PutText(this.InOutType.ToString(), PCDLRN.ENUM_FIELD_TYPES.INOUT_TYPE, 0);
            cmdPcdmis.SetToggleString((int)this.InOutType, PCDLRN.ENUM_FIELD_TYPES.INOUT_TYPE, 0);
            cmdPcdmis.SetToggleString((int)this.BestFitMathType1, PCDLRN.ENUM_FIELD_TYPES.BF_MATH_TYPE, 1);
            cmdPcdmis.SetToggleString((int)this.BestFitMathType2, PCDLRN.ENUM_FIELD_TYPES.BF_MATH_TYPE, 2);

            // Uses the 1/2 toggle convention: 2 when UserDefinedTheos is true, 1 when it is false.
            cmdPcdmis.SetToggleString(this.UserDefinedTheos ? 2 : 1, PCDLRN.ENUM_FIELD_TYPES.USER_DEFINED_THEOS, 0);

            return true;
        }

        /// <summary>
        /// Creates a PCDMIS Constructed Width command and fills in data members
        /// </summary>
        /// <param name="partProgram">
        /// The pcdmis partprogram to add the command to
        /// </param>
        /// <returns>
        /// A command object populated with data
        /// </returns>
        public override PCDLRN.Command CreateCommand(PCDLRN.PartProgram partProgram)
        {
            // The command stays null if Type matches neither enum value; then nothing is added and
            // null is returned.
            PCDLRN.Command cmd = null;
            if (this.Type == ConstructedWidthTypeEnum.CONST_WIDTH3D_FEATURE)
            {
                cmd = partProgram.Commands.Add(PCDLRN.OBTYPE.CONST_WIDTH3D_FEATURE, true);
            }
            else if (this.Type == ConstructedWidthTypeEnum.CONST_WIDTH2D_FEATURE)
            {
                cmd = partProgram.Commands.Add(PCDLRN.OBTYPE.CONST_WIDTH2D_FEATURE, true);
            }

            if (cmd != null)
            {
                // The bool result of toPcdmisCommand is ignored; the command added to the part
                // program is returned either way.
                this.toPcdmisCommand(ref cmd);
            }
            return cmd;           
        }
    }
}
