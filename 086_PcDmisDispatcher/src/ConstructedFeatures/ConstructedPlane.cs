// ConstructedPlane of this library (missing from the files shipped), modelled on RalraNor.PcdmisAutomationHelper.ClassLibrary's,
// in this library's vocabulary (FromPcdmisCommand/ToPcdmisCommand).
using PcDmisDispatcher.Enum;
using PcDmisDispatcher.ConstructedMethods;
using Newtonsoft.Json;
using System.Collections.Generic;
using PCDLRN;

namespace PcDmisDispatcher.ConstructedFeatures
{
    /// <summary>
    /// Represents a constructed plane and converts it to and from PC-DMIS commands of eleven plane
    /// construction types. FromPcdmisCommand maps the command's type to Type and picks a
    /// ConstructedMethod for some types. It then lets the base class read the shared data and reads
    /// DisplayType last, and ToPcdmisCommand writes the base data and then DisplayType.
    /// CreateCommand maps Type back to a command type, adds that command to the part program and
    /// fills it. CompareTo requires the base comparison plus equal Type and DisplayType.
    /// </summary>
    public class ConstructedPlane : ConstructedFeature
    {
        /// <summary>
        /// Stays CONST_BFRE_PLANE until a command is read or the property is set; CreateCommand
        /// picks the command type to add from this value.
        /// </summary>
        private ConstructedPlaneTypeEnum type = ConstructedPlaneTypeEnum.CONST_BFRE_PLANE;
        public ConstructedPlaneTypeEnum Type
        {
            get { return type; }
            set { type = value; }
        }

        private ConstructedPlaneDisplayTypeEnum displayType = ConstructedPlaneDisplayTypeEnum.None;
        public ConstructedPlaneDisplayTypeEnum DisplayType
        {
            get { return displayType; }
            set { displayType = value; }
        }

        public override List<OBTYPE> SupportedCommandTypes
        {
            get 
            {
                // A new list is built on each read, and ToPcdmisCommand accepts any of these types
                // whatever the current Type is.
                return new List<OBTYPE>
                {
                    OBTYPE.CONST_TRANSLATED_PLANE,
                    OBTYPE.CONST_BFRE_PLANE,
                    OBTYPE.CONST_BF_PLANE,
                    OBTYPE.CONST_REV_PLANE,
                    OBTYPE.CONST_MID_PLANE,
                    OBTYPE.CONST_CAST_PLANE,
                    OBTYPE.CONST_OFF_PLANE,
                    OBTYPE.CONST_ALN_PLANE,
                    OBTYPE.CONST_PRTO_PLANE,
                    OBTYPE.CONST_PLTO_PLANE,
                    OBTYPE.CONST_TANGENT_PLANE
                }; 
            }
        }

        public ConstructedPlane() : base()
        {
            DisplayType = ConstructedPlaneDisplayTypeEnum.None;
        }

        /// <summary>
        /// The return value of FromPcdmisCommand is ignored. An unsupported command gives a plane
        /// with default settings.
        /// </summary>
        public ConstructedPlane(Command cmd) : base()
        {
            DisplayType = ConstructedPlaneDisplayTypeEnum.None;
            FromPcdmisCommand(cmd);
        }

        public ConstructedPlane(ConstructedPlane feature) : base(feature)
        {
            // Only the two plane-specific values are copied here; the inherited state is handled
            // by base(feature).
            Type = feature.Type;
            DisplayType = feature.DisplayType;
        }

        public override object Clone()
        {
            return new ConstructedPlane(this);
        }

        public override int CompareTo(object obj)
        {
            if (obj is ConstructedPlane)
            {
                // Any nonzero base result becomes -1, so this method returns only 0 or -1.
                if (base.CompareTo(obj) != 0)
                    return -1;
                ConstructedPlane f = obj as ConstructedPlane;
                if (Type != f.Type || DisplayType != f.DisplayType)
                    return -1;
                return 0;
            }
            else
            {
                return -1;
            }
        }

        /// <summary>
        /// Type and ConstructedMethod must be set before base.FromPcdmisCommand, which reads the
        /// fields into whatever method is assigned. Types with no branch that assigns a method keep
        /// the method from before the call.
        /// </summary>
        public override bool FromPcdmisCommand(Command cmd)
        {
            if (cmd.Type == OBTYPE.CONST_TRANSLATED_PLANE)
            {
                Type = ConstructedPlaneTypeEnum.CONST_TRANSLATED_PLANE;
                ConstructedMethod = new PlaneTranslatedMethod();
            }
            else if (cmd.Type == OBTYPE.CONST_BFRE_PLANE)
            {
                Type = ConstructedPlaneTypeEnum.CONST_BFRE_PLANE;
                // CONST_BFRE_PLANE and CONST_BF_PLANE both get a BestFitMethod and differ only in
                // Type.
                ConstructedMethod = new BestFitMethod();
            }
            else if (cmd.Type == OBTYPE.CONST_BF_PLANE)
            {
                Type = ConstructedPlaneTypeEnum.CONST_BF_PLANE;
                ConstructedMethod = new BestFitMethod();
            }
            else if (cmd.Type == OBTYPE.CONST_REV_PLANE)
            {
                Type = ConstructedPlaneTypeEnum.CONST_REV_PLANE;
            }
            else if (cmd.Type == OBTYPE.CONST_MID_PLANE)
            {
                Type = ConstructedPlaneTypeEnum.CONST_MID_PLANE;
            }
            else if (cmd.Type == OBTYPE.CONST_CAST_PLANE)
            {
                Type = ConstructedPlaneTypeEnum.CONST_CAST_PLANE;
            }
            else if (cmd.Type == OBTYPE.CONST_OFF_PLANE)
            {
                Type = ConstructedPlaneTypeEnum.CONST_OFF_PLANE;
                ConstructedMethod = new PlaneOffsetMethod();
            }
            else if (cmd.Type == OBTYPE.CONST_ALN_PLANE)
            {
                Type = ConstructedPlaneTypeEnum.CONST_ALN_PLANE;
                ConstructedMethod = new AlignmentMethod();
            }
            else if (cmd.Type == OBTYPE.CONST_PRTO_PLANE)
            {
                Type = ConstructedPlaneTypeEnum.CONST_PRTO_PLANE;
            }
            else if (cmd.Type == OBTYPE.CONST_PLTO_PLANE)
            {
                Type = ConstructedPlaneTypeEnum.CONST_PLTO_PLANE;
            }
            else if (cmd.Type == OBTYPE.CONST_TANGENT_PLANE)
            {
                // The tangent command type is stored as CONST_HIPNT_PLANE, and CreateCommand maps
                // that value back to CONST_TANGENT_PLANE, so the pair round-trips.
                Type = ConstructedPlaneTypeEnum.CONST_HIPNT_PLANE;
            }
            else
                return false;

            // If the base read fails, Type and ConstructedMethod have already been replaced while
            // DisplayType keeps its earlier value.
            if (base.FromPcdmisCommand(cmd) == false)
                return false;

            // The raw toggle value is cast directly, so the enum's numbering must match what
            // ToPcdmisCommand writes back with (int)DisplayType.
            DisplayType = (ConstructedPlaneDisplayTypeEnum)cmd.get_GetToggleValue(ENUM_FIELD_TYPES.DISPLAY_TYPE);
            return true;
        }

        public override bool ToPcdmisCommand(ref Command cmdPcdmis)
        {
            // Only membership in the supported list is checked, not agreement with Type, so a
            // plane is still written into a command whose plane type differs from its own Type.
            if (SupportedCommandTypes.Contains(cmdPcdmis.Type) == false)
                return false;

            // Base data is written before DisplayType, and when the base write fails DisplayType
            // is not written.
            if (base.ToPcdmisCommand(ref cmdPcdmis) == false)
                return false;

            cmdPcdmis.SetToggleString((int)DisplayType, ENUM_FIELD_TYPES.DISPLAY_TYPE);
            return true;
        }

        /// <summary>
        /// This adds a command of the type that matches Type and fills it. It returns null when
        /// Type has no mapping. The return value of ToPcdmisCommand is ignored, so a failed fill
        /// still returns the new command.
        /// </summary>
        public override Command CreateCommand(PartProgram partProgram)
        {
            // newCmd stays null when Type matches no branch, and that skips the fill below.
            Command newCmd = null;
            if (Type == ConstructedPlaneTypeEnum.CONST_TRANSLATED_PLANE)
                newCmd = partProgram.Commands.Add(OBTYPE.CONST_TRANSLATED_PLANE, true);
            else if (Type == ConstructedPlaneTypeEnum.CONST_BFRE_PLANE)
                newCmd = partProgram.Commands.Add(OBTYPE.CONST_BFRE_PLANE, true);
            else if (Type == ConstructedPlaneTypeEnum.CONST_BF_PLANE)
                newCmd = partProgram.Commands.Add(OBTYPE.CONST_BF_PLANE, true);
            else if (Type == ConstructedPlaneTypeEnum.CONST_REV_PLANE)
                newCmd = partProgram.Commands.Add(OBTYPE.CONST_REV_PLANE, true);
            else if (Type == ConstructedPlaneTypeEnum.CONST_MID_PLANE)
                newCmd = partProgram.Commands.Add(OBTYPE.CONST_MID_PLANE, true);
            else if (Type == ConstructedPlaneTypeEnum.CONST_CAST_PLANE)
                newCmd = partProgram.Commands.Add(OBTYPE.CONST_CAST_PLANE, true);
            else if (Type == ConstructedPlaneTypeEnum.CONST_OFF_PLANE)
                newCmd = partProgram.Commands.Add(OBTYPE.CONST_OFF_PLANE, true);
            else if (Type == ConstructedPlaneTypeEnum.CONST_ALN_PLANE)
                newCmd = partProgram.Commands.Add(OBTYPE.CONST_ALN_PLANE, true);
            else if (Type == ConstructedPlaneTypeEnum.CONST_PRTO_PLANE)
                newCmd = partProgram.Commands.Add(OBTYPE.CONST_PRTO_PLANE, true);
            else if (Type == ConstructedPlaneTypeEnum.CONST_PLTO_PLANE)
                newCmd = partProgram.Commands.Add(OBTYPE.CONST_PLTO_PLANE, true);
            else if (Type == ConstructedPlaneTypeEnum.CONST_HIPNT_PLANE)
                newCmd = partProgram.Commands.Add(OBTYPE.CONST_TANGENT_PLANE, true);

            if (newCmd != null)
                ToPcdmisCommand(ref newCmd);
            return newCmd;
        }
    }
}
