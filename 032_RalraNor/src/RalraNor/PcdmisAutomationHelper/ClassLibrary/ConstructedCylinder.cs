/*
 * Models a constructed cylinder and converts it to and from a PC-DMIS command. fromPcdmisCommand
 * maps the command type to Type and picks a construction method, then lets ConstructedFeature read
 * the shared fields, then reads diameter, length and in/out. toPcdmisCommand writes those values
 * back to a command. CreateCommand adds a command of the matching type to a part program and fills
 * it through toPcdmisCommand. Clone goes through the copy constructor, and CompareTo reports only
 * match (0) or mismatch (-1), with a 1e-05 tolerance on the four sizes.
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    /// <summary>
    /// This class represents a constructed cylinder.
    /// </summary>
    public class ConstructedCylinder : ConstructedFeature
    {
        /// <summary>
        /// Starts at CONST_BFRE_CYLINDER; initialize does not touch it, so a new cylinder keeps
        /// this value until the setter or fromPcdmisCommand changes it.
        /// </summary>
        private ConstructedCylinderTypeEnum type = ConstructedCylinderTypeEnum.CONST_BFRE_CYLINDER;
        /// <summary>
        /// The four size fields default to 0. After fromPcdmisCommand they are also 0 when the
        /// command's text does not parse, because double.TryParse writes 0 on failure.
        /// </summary>
        private double theoDiameter;
        private double theoLength;
        private double measDiameter;
        private double measLength;
        private InOutTypeEnum inOutType = InOutTypeEnum.OUT;

        /// <summary>
        /// Constructed cylinder type
        /// </summary>        
        public ConstructedCylinderTypeEnum Type
        {
            get
            {
                return type;
            }
            set
            {
                type = value;
            }
        }

        /// <summary>
        /// Theoritical diameter
        /// </summary>
        public double TheoDiameter
        {
            get
            {
                return theoDiameter;
            }
            set
            {
                theoDiameter = value;
            }
        }

        /// <summary>
        /// Theoritical length
        /// </summary>
        public double TheoLength
        {
            get
            {
                return theoLength;
            }
            set
            {
                theoLength = value;
            }
        }

        /// <summary>
        /// Measured diameter
        /// </summary>
        public double MeasDiameter
        {
            get
            {
                return measDiameter;
            }
            set
            {
                measDiameter = value;
            }
        }

        /// <summary>
        /// Measured length
        /// </summary>
        public double MeasLength
        {
            get
            {
                return measLength;
            }
            set
            {
                measLength = value;
            }
        }

        /// <summary>
        /// In/out type
        /// </summary>
        public InOutTypeEnum InOutType
        {
            get
            {
                return inOutType;
            }
            set
            {
                inOutType = value;
            }
        }

        /// <summary>
        /// Gets ist of Supported commands.
        /// </summary>
        public override List<PCDLRN.OBTYPE> SupportedCommandTypes
        {
            get
            {
                // A new list is built on every get, so a caller that changes it affects no later
                // read. It holds the five cylinder command types that toPcdmisCommand accepts.
                List<PCDLRN.OBTYPE> list = new List<PCDLRN.OBTYPE>();
                list.Add(PCDLRN.OBTYPE.CONST_BFRE_CYLINDER);
                list.Add(PCDLRN.OBTYPE.CONST_BF_CYLINDER);
                list.Add(PCDLRN.OBTYPE.CONST_PROJ_CYLINDER);
                list.Add(PCDLRN.OBTYPE.CONST_REV_CYLINDER);
                list.Add(PCDLRN.OBTYPE.CONST_CAST_CYLINDER);

                return list;
            }
        }

        /// <summary>
        /// default constructor
        /// </summary>
        public ConstructedCylinder()
        {
            // ConstructedFeature's default constructor has already run here, so RefIds and
            // RefIdsExpression are empty and ConstructedMethod is null.
            initialize();
        }

        /// <summary>
        /// constructor
        /// </summary>
        /// <param name="cmd">A command</param>
        public ConstructedCylinder(PCDLRN.Command cmd)
        {
            initialize();
            // The boolean result is discarded. A command whose type is not one of the five
            // cylinder types leaves the object at its initialized defaults, and no error is
            // raised.
            fromPcdmisCommand(cmd);
        }

        /// <summary>
        /// copy constructor.
        /// </summary>
        /// <param name="feature"></param>
        public ConstructedCylinder(ConstructedCylinder feature)
            : base(feature)
        {
            // Runs after ConstructedFeature's copy constructor has copied the shared state.
            // initialize is not called, since every cylinder field is assigned from the source
            // here.
            Type = feature.Type;
            InOutType = feature.InOutType;
            MeasDiameter = feature.MeasDiameter;
            MeasLength = feature.MeasLength;
            TheoDiameter = feature.TheoDiameter;
            TheoLength = feature.TheoLength;
        }

        /// <summary>
        /// Initializes variables.
        /// </summary>
        private void initialize()
        {
            theoDiameter = 0;
            theoLength = 0;
            measDiameter = 0;
            measLength = 0;
            inOutType = InOutTypeEnum.OUT;
        }

        /// <summary>
        /// Clones object.
        /// </summary>
        /// <returns>an object of type ConstructedCylinder</returns>
        public override object Clone()
        {
            return new ConstructedCylinder(this);
        }

        /// <summary>
        /// compares this object with another object of same type
        /// </summary>
        /// <param name="obj">an object</param>
        /// <returns>0 for match; otherwise, -1.</returns>
        public override int CompareTo(object obj)
        {
            // Any object that is not a ConstructedCylinder, null included, gives -1. A result of 0
            // only means equal within tolerance; it gives no ordering.
            if (obj is ConstructedCylinder)
            {
                // The shared checks in ConstructedFeature (coordinate type, points, reference IDs,
                // method) must pass before the cylinder fields are looked at.
                if (base.CompareTo(obj) != 0)
                    return -1;

                ConstructedCylinder cons = obj as ConstructedCylinder;
                // Each size matches when the absolute difference is at most 1e-05. For example,
                // diameters 10.000004 and 10.0 differ by 4e-06 and match, while 10.00002 and 10.0
                // differ by 2e-05 and give -1.
                if (Type != cons.Type || Math.Abs(TheoDiameter - cons.TheoDiameter) > 1e-05
                    || Math.Abs(TheoLength - cons.TheoLength) > 1e-05
                    || Math.Abs(MeasDiameter - cons.MeasDiameter) > 1e-05
                    || Math.Abs(MeasLength - cons.MeasLength) > 1e-05
                    || InOutType != cons.InOutType)
                    return -1;
            }
            else
                return -1;

            return 0;
        }

        /// <summary>
        /// This method populates self from a PC-DMIS command of an appropriate type.
        /// </summary>
        /// <param name="cmd">A PC-DMIS command</param>
        /// <returns>a boolean indicating whether the population was successful</returns>
        public override bool fromPcdmisCommand(PCDLRN.Command cmd)
        {
            // Type and method are set before the base call because
            // ConstructedFeature.fromPcdmisCommand passes the command on to ConstructedMethod only
            // when one is set. The two best-fit types get CylinderConeSphereBestFitMethod and the
            // cast type gets CastMethod. The PROJ and REV types keep whatever method the object
            // already had. Any other type returns false before anything is changed.
            if (cmd.Type == PCDLRN.OBTYPE.CONST_BFRE_CYLINDER)
            {
                Type = ConstructedCylinderTypeEnum.CONST_BFRE_CYLINDER;
                ConstructedMethod = new CylinderConeSphereBestFitMethod();
            }
            else if (cmd.Type == PCDLRN.OBTYPE.CONST_BF_CYLINDER)
            {
                Type = ConstructedCylinderTypeEnum.CONST_BF_CYLINDER;
                ConstructedMethod = new CylinderConeSphereBestFitMethod();
            }
            else if (cmd.Type == PCDLRN.OBTYPE.CONST_PROJ_CYLINDER)
            {
                Type = ConstructedCylinderTypeEnum.CONST_PROJ_CYLINDER;
            }
            else if (cmd.Type == PCDLRN.OBTYPE.CONST_REV_CYLINDER)
            {
                Type = ConstructedCylinderTypeEnum.CONST_REV_CYLINDER;
            }
            else if (cmd.Type == PCDLRN.OBTYPE.CONST_CAST_CYLINDER)
            {
                Type = ConstructedCylinderTypeEnum.CONST_CAST_CYLINDER;
                ConstructedMethod = new CastMethod();
            }
            else
                return false;

            // If the base read fails, Type and ConstructedMethod have already been changed, but
            // the sizes and in/out keep their earlier values.
            if (!base.fromPcdmisCommand(cmd))
                return false;

            // TryParse uses the current culture and sets the field to 0 when the text does not
            // parse, so unreadable text gives 0 rather than keeping the earlier value.
            double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.THEO_DIAM, 0), out theoDiameter);
            double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.THEO_LENGTH, 0), out theoLength);
            double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.MEAS_DIAM, 0), out measDiameter);
            double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.MEAS_LENGTH, 0), out measLength);
            // The toggle's integer is cast straight to InOutTypeEnum, so the enum's numbers must
            // match the command's toggle values; toPcdmisCommand casts back the same way.
            InOutType = (InOutTypeEnum)cmd.get_GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.INOUT_TYPE, 0);
            return true;
        }


        /// <summary>
        /// This method populates a PC-DMIS command from self.
        /// </summary>
        /// <param name="cmdPcdmis">a PC-DMIS command</param>
        /// <returns>a boolean indicating whether the population was successful.</returns>
        public override bool toPcdmisCommand(ref PCDLRN.Command cmdPcdmis)
        {
            // The check is made against the command's own type, not against Type, so any of the
            // five cylinder types is accepted whatever Type holds.
            if (!SupportedCommandTypes.Contains(cmdPcdmis.Type))
                return false;
            // The sizes are written with the current culture before the base call. If the base
            // call then returns false, they stay written on the command.
            cmdPcdmis.PutText(TheoDiameter.ToString(), PCDLRN.ENUM_FIELD_TYPES.THEO_DIAM, 0);
            cmdPcdmis.PutText(TheoLength.ToString(), PCDLRN.ENUM_FIELD_TYPES.THEO_LENGTH, 0);
            cmdPcdmis.PutText(MeasDiameter.ToString(), PCDLRN.ENUM_FIELD_TYPES.MEAS_DIAM, 0);
            cmdPcdmis.PutText(MeasLength.ToString(), PCDLRN.ENUM_FIELD_TYPES.MEAS_LENGTH, 0);
            if (!base.toPcdmisCommand(ref cmdPcdmis))
                return false;
            // Written after the base write. USER_DEFINED_THEOS is set again using the same coding
            // as ConstructedFeature: 1 for false and 2 for true, and 2 is read back as true.
            cmdPcdmis.SetToggleString((int)InOutType, PCDLRN.ENUM_FIELD_TYPES.INOUT_TYPE, 0);
            cmdPcdmis.SetToggleString(UserDefinedTheos == false ? 1 : 2, PCDLRN.ENUM_FIELD_TYPES.USER_DEFINED_THEOS, 0);
            return true;
        }

        /// <summary>
        /// Creates a command
        /// </summary>
        /// <param name="partProgram">PC-DMIS part program</param>
        /// <returns>a PC-DMIS command</returns>
        public override PCDLRN.Command CreateCommand(PCDLRN.PartProgram partProgram)
        {
            PCDLRN.Command cmd = null;
            // Type selects the command type to add. A value outside these five branches leaves cmd
            // null, adds nothing and returns null.
            if (Type == ConstructedCylinderTypeEnum.CONST_BFRE_CYLINDER)
                cmd = partProgram.Commands.Add(PCDLRN.OBTYPE.CONST_BFRE_CYLINDER, true);
            else if (Type == ConstructedCylinderTypeEnum.CONST_BF_CYLINDER)
                cmd = partProgram.Commands.Add(PCDLRN.OBTYPE.CONST_BF_CYLINDER, true);
            else if (Type == ConstructedCylinderTypeEnum.CONST_PROJ_CYLINDER)
                cmd = partProgram.Commands.Add(PCDLRN.OBTYPE.CONST_PROJ_CYLINDER, true);
            else if (Type == ConstructedCylinderTypeEnum.CONST_REV_CYLINDER)
                cmd = partProgram.Commands.Add(PCDLRN.OBTYPE.CONST_REV_CYLINDER, true);
            else if (Type == ConstructedCylinderTypeEnum.CONST_CAST_CYLINDER)
                cmd = partProgram.Commands.Add(PCDLRN.OBTYPE.CONST_CAST_CYLINDER, true);
            // The result of toPcdmisCommand is ignored, so the returned command is only partly
            // filled if the base write fails.
            if (cmd != null)
                toPcdmisCommand(ref cmd);
            return cmd;
        }
    }
}
