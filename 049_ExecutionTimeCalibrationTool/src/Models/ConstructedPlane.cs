/*
 * Models a constructed plane from a PC-DMIS part program, holding only its construction type and
 * display type beyond what the base class keeps. fromPcdmisCommand maps the command type onto
 * ConstructedPlaneTypeEnum and attaches a construction method object for some types. It then lets
 * the base class read shared data and reads the display type last. toPcdmisCommand and
 * CreateCommand go the other way. Tangent-plane commands are stored under CONST_HIPNT_PLANE and
 * turned back into CONST_TANGENT_PLANE when a command is created.
 */
using System.Collections.Generic;
using PCDLRN;

namespace ExecutionTimeCalibrationTool.Models
{
    public class ConstructedPlane : ConstructedFeature
    {
        /// <summary>
        /// Starts as the best-fit recompensated plane type and changes only through the setter, the
        /// copy constructor or fromPcdmisCommand.
        /// </summary>
        private ConstructedPlaneTypeEnum type = ConstructedPlaneTypeEnum.CONST_BFRE_PLANE;
        /// <summary>
        /// Read from and written to the command's DISPLAY_TYPE field as an integer.
        /// </summary>
        private ConstructedPlaneDisplayTypeEnum displayType = ConstructedPlaneDisplayTypeEnum.None;

        public ConstructedPlane()
        {
            this.displayType = ConstructedPlaneDisplayTypeEnum.None;
        }

        /// <summary>
        /// The result of fromPcdmisCommand is dropped. An unsupported command leaves Type at its
        /// default and DisplayType at None.
        /// </summary>
        public ConstructedPlane(Command cmd)
        {
            this.displayType = ConstructedPlaneDisplayTypeEnum.None;
            this.fromPcdmisCommand(cmd);
        }

        /// <summary>
        /// Both values are enums, so plain assignment copies them; all other state comes from the
        /// base copy constructor.
        /// </summary>
        public ConstructedPlane(ConstructedPlane feature) : base(feature)
        {
            this.Type = feature.Type;
            this.DisplayType = feature.DisplayType;
        }

        public ConstructedPlaneTypeEnum Type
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

        public ConstructedPlaneDisplayTypeEnum DisplayType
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

        /// <summary>
        /// A new list is built on each read, holding the eleven plane command types.
        /// toPcdmisCommand refuses any command whose type is not listed.
        /// </summary>
        public override List<OBTYPE> SupportedCommandTypes
        {
            get
            {
                return new List<OBTYPE>(
                    new OBTYPE[]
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
                    });
            }
        }

        public override object Clone()
        {
            return new ConstructedPlane(this);
        }

        /// <summary>
        /// Works as an equality test, not an ordering. It returns 0 only for a ConstructedPlane
        /// that matches the base comparison, Type and DisplayType, and -1 otherwise, including when
        /// obj is null.
        /// </summary>
        public override int CompareTo(object obj)
        {
            if (obj is ConstructedPlane)
            {
                // do the base class comparison
                if (base.CompareTo(obj) != 0)
                    return -1;

                ConstructedPlane feature = obj as ConstructedPlane;
                if (this.Type != feature.Type)
                    return -1;
                if (this.DisplayType != feature.DisplayType)
                    return -1;

                return 0;
            }
            return -1;
        }

        /// <summary>
        /// An unlisted command type returns false before the base class runs. REV, MID, CAST, PRTO,
        /// PLTO and tangent commands set no method object and leave ConstructedMethod unchanged.
        /// </summary>
        public override bool fromPcdmisCommand(Command cmd)
        {
            if (cmd.Type == OBTYPE.CONST_TRANSLATED_PLANE)
            {
                this.Type = ConstructedPlaneTypeEnum.CONST_TRANSLATED_PLANE;
                this.ConstructedMethod = new PlaneTranslatedMethod();
            }
            else if (cmd.Type == OBTYPE.CONST_BFRE_PLANE)
            {
                this.Type = ConstructedPlaneTypeEnum.CONST_BFRE_PLANE;
                this.ConstructedMethod = new BestFitMethod();
            }
            else if (cmd.Type == OBTYPE.CONST_BF_PLANE)
            {
                this.Type = ConstructedPlaneTypeEnum.CONST_BF_PLANE;
                this.ConstructedMethod = new BestFitMethod();
            }
            else if (cmd.Type == OBTYPE.CONST_REV_PLANE)
            {
                this.Type = ConstructedPlaneTypeEnum.CONST_REV_PLANE;
            }
            else if (cmd.Type == OBTYPE.CONST_MID_PLANE)
            {
                this.Type = ConstructedPlaneTypeEnum.CONST_MID_PLANE;
            }
            else if (cmd.Type == OBTYPE.CONST_CAST_PLANE)
            {
                this.Type = ConstructedPlaneTypeEnum.CONST_CAST_PLANE;
            }
            else if (cmd.Type == OBTYPE.CONST_OFF_PLANE)
            {
                this.Type = ConstructedPlaneTypeEnum.CONST_OFF_PLANE;
                this.ConstructedMethod = new PlaneOffsetMethod();
            }
            else if (cmd.Type == OBTYPE.CONST_ALN_PLANE)
            {
                this.Type = ConstructedPlaneTypeEnum.CONST_ALN_PLANE;
                this.ConstructedMethod = new AlignmentMethod();
            }
            else if (cmd.Type == OBTYPE.CONST_PRTO_PLANE)
            {
                this.Type = ConstructedPlaneTypeEnum.CONST_PRTO_PLANE;
            }
            else if (cmd.Type == OBTYPE.CONST_PLTO_PLANE)
            {
                this.Type = ConstructedPlaneTypeEnum.CONST_PLTO_PLANE;
            }
            else if (cmd.Type == OBTYPE.CONST_TANGENT_PLANE)
            {
                // The enum name differs from the OBTYPE name here. CreateCommand maps
                // CONST_HIPNT_PLANE back to CONST_TANGENT_PLANE, so the pair round-trips.
                this.Type = ConstructedPlaneTypeEnum.CONST_HIPNT_PLANE;
            }
            else
                return false;

            // Type and ConstructedMethod are already set when the base class reads. If the base
            // read fails, DisplayType is not read.
            if (!base.fromPcdmisCommand(cmd))
                return false;

            // The integer at DISPLAY_TYPE, index 0, is cast directly to the display enum.
            this.DisplayType = (ConstructedPlaneDisplayTypeEnum)cmd[ENUM_FIELD_TYPES.DISPLAY_TYPE, 0];

            return true;
        }

        /// <summary>
        /// Checks the command type against SupportedCommandTypes, then runs the base class write,
        /// and only then writes the display type. This instance's Type is not compared with the
        /// command's type.
        /// </summary>
        public override bool toPcdmisCommand(ref Command cmdPcdmis)
        {
            if (!this.SupportedCommandTypes.Contains(cmdPcdmis.Type))
                return false;

            if (!base.toPcdmisCommand(ref cmdPcdmis))
                return false;

            cmdPcdmis.SetToggleString((int)this.DisplayType, ENUM_FIELD_TYPES.DISPLAY_TYPE);
            return true;
        }

        /// <summary>
        /// Adds a command whose OBTYPE matches Type, passing true as the second argument to
        /// Commands.Add, and fills it. A Type outside the eleven branches returns null and adds
        /// nothing.
        /// </summary>
        public override Command CreateCommand(PartProgram partProgram)
        {
            Command cmdPcdmis = null;

            if (this.Type == ConstructedPlaneTypeEnum.CONST_TRANSLATED_PLANE)
                cmdPcdmis = partProgram.Commands.Add(OBTYPE.CONST_TRANSLATED_PLANE, true);
            else if (this.Type == ConstructedPlaneTypeEnum.CONST_BFRE_PLANE)
                cmdPcdmis = partProgram.Commands.Add(OBTYPE.CONST_BFRE_PLANE, true);
            else if (this.Type == ConstructedPlaneTypeEnum.CONST_BF_PLANE)
                cmdPcdmis = partProgram.Commands.Add(OBTYPE.CONST_BF_PLANE, true);
            else if (this.Type == ConstructedPlaneTypeEnum.CONST_REV_PLANE)
                cmdPcdmis = partProgram.Commands.Add(OBTYPE.CONST_REV_PLANE, true);
            else if (this.Type == ConstructedPlaneTypeEnum.CONST_MID_PLANE)
                cmdPcdmis = partProgram.Commands.Add(OBTYPE.CONST_MID_PLANE, true);
            else if (this.Type == ConstructedPlaneTypeEnum.CONST_CAST_PLANE)
                cmdPcdmis = partProgram.Commands.Add(OBTYPE.CONST_CAST_PLANE, true);
            else if (this.Type == ConstructedPlaneTypeEnum.CONST_OFF_PLANE)
                cmdPcdmis = partProgram.Commands.Add(OBTYPE.CONST_OFF_PLANE, true);
            else if (this.Type == ConstructedPlaneTypeEnum.CONST_ALN_PLANE)
                cmdPcdmis = partProgram.Commands.Add(OBTYPE.CONST_ALN_PLANE, true);
            else if (this.Type == ConstructedPlaneTypeEnum.CONST_PRTO_PLANE)
                cmdPcdmis = partProgram.Commands.Add(OBTYPE.CONST_PRTO_PLANE, true);
            else if (this.Type == ConstructedPlaneTypeEnum.CONST_PLTO_PLANE)
                cmdPcdmis = partProgram.Commands.Add(OBTYPE.CONST_PLTO_PLANE, true);
            else if (this.Type == ConstructedPlaneTypeEnum.CONST_HIPNT_PLANE)
                cmdPcdmis = partProgram.Commands.Add(OBTYPE.CONST_TANGENT_PLANE, true);


            // The fill result is not checked; the added command is returned either way.
            if (cmdPcdmis != null)
                this.toPcdmisCommand(ref cmdPcdmis);
            return cmdPcdmis;
        }
    }
}
