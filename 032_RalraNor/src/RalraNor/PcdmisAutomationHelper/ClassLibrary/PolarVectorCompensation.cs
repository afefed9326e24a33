/*
 * Wraps the polar vector compensation setting of a PC-DMIS POLARVECTORCOMP command as a
 * PolarVectorCompensationEnum value. The setting travels as the integer toggle of the
 * POLAR_VECTOR_COMPENSATION field and is cast straight to and from the enum, so the enum's numeric
 * values must line up with the toggle numbers. New objects start at NO_COMPENSATION through
 * initialize, which the Command constructor also calls before reading. Clone uses the copy
 * constructor, and CompareTo is an equality test.
 */
namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    using PCDLRN;
    using System;
    using System.Collections.Generic;

    public class PolarVectorCompensation : ParameterChange
    {
        #region Properties

        private PolarVectorCompensationEnum compensation;
        public PolarVectorCompensationEnum Compensation
        {
            get { return this.compensation; }
            set { this.compensation = value; }
        }

        #endregion

        #region Construction

        public PolarVectorCompensation()
        {
            this.initialize();
        }

        public PolarVectorCompensation(Command cmd)
        {
            // The default is set first, so a command of another type, which fromPcdmisCommand
            // rejects, leaves NO_COMPENSATION in place.
            this.initialize();

            this.fromPcdmisCommand(cmd);
        }

        public PolarVectorCompensation(PolarVectorCompensation input)
        {
            // initialize is not needed here because the value is assigned directly from the
            // source.
            this.compensation = input.Compensation;
        }

        private void initialize()
        {
            this.compensation = PolarVectorCompensationEnum.NO_COMPENSATION;
        }

        #endregion

        #region PC-DMIS CAD Functions

        public override List<OBTYPE> SupportedCommandTypes
        {
            get
            {
                return new List<OBTYPE> { OBTYPE.POLARVECTORCOMP };
            }
        }

        public override Command CreateCommand(PartProgram partProgram)
        {
            Command cmd = partProgram.Commands.Add(OBTYPE.POLARVECTORCOMP, true);
            // The return value of toPcdmisCommand is not checked before the command is handed
            // back.
            this.toPcdmisCommand(ref cmd);
            return cmd;
        }

        public override bool fromPcdmisCommand(Command cmd)
        {
            if(cmd.Type != OBTYPE.POLARVECTORCOMP)
            {
                return false;
            }

            // The cast does no range check, since C# lets any integer become an enum value; a
            // toggle number with no matching member is stored as is.
            this.compensation = (PolarVectorCompensationEnum)cmd.get_GetToggleValue(ENUM_FIELD_TYPES.POLAR_VECTOR_COMPENSATION, 0);

            return true;
        }

        public override bool toPcdmisCommand(ref Command cmd)
        {
            if(cmd.Type != OBTYPE.POLARVECTORCOMP)
            {
                return false;
            }

            // The enum's underlying integer is sent as the toggle, which mirrors the cast used
            // when reading.
            cmd.SetToggleString((int)this.compensation, ENUM_FIELD_TYPES.POLAR_VECTOR_COMPENSATION, 0);

            return true;
        }

        #endregion

        #region Operators

        public override object Clone()
        {
            return new PolarVectorCompensation(this);
        }

        public override int CompareTo(object obj)
        {
            if (!(obj is PolarVectorCompensation))
            {
                return -1;
            }

            PolarVectorCompensation that = obj as PolarVectorCompensation;

            // Equal enums give 0; different values, or an argument that is not a
            // PolarVectorCompensation, give -1.
            if (this.compensation == that.Compensation)
            {
                return 0;
            }

            return -1;
        }

        #endregion
    }
}
