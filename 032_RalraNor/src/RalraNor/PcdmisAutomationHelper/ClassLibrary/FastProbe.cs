/*
 * Holds one on/off switch for the PC-DMIS fast-probe mode command and converts it to and from that
 * command's ONOFF_TYPE toggle. Toggle value 2 reads as on and every other value as off; writing
 * sends 2 for on and 1 for off. CreateCommand appends a FASTPROBEMODE_COMMAND and fills it, Clone
 * copies the flag into a new instance, and CompareTo returns 0 only when both flags agree.
 */
namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    using PCDLRN;
    using System;
    using System.Collections.Generic;
    using System.Xml.Serialization;

    public class FastProbe : ProbeParameter
    {
        #region Properties

        public bool IsOn { get; set; }

        #endregion

        #region Construction

        public FastProbe() : base()
        {
        }

        public FastProbe(Command cmd)
        {
            // The result is ignored, so for a command of another type IsOn keeps its default of
            // false.
            this.fromPcdmisCommand(cmd);
        }

        #endregion

        #region PC-DMIS CAD Functions

        public override List<OBTYPE> SupportedCommandTypes
        {
            get
            {
                return new List<OBTYPE> { OBTYPE.FASTPROBEMODE_COMMAND };
            }
        }

        public override Command CreateCommand(PartProgram partProgram)
        {
            Command cmd = partProgram.Commands.Add(OBTYPE.FASTPROBEMODE_COMMAND, true);
            // If Add returns null, nothing is written and null is handed back to the caller.
            if (cmd != null)
            {
                this.toPcdmisCommand(ref cmd);
            }
            return cmd;
        }

        public override bool fromPcdmisCommand(Command cmd)
        {
            if (cmd.Type != OBTYPE.FASTPROBEMODE_COMMAND)
            {
                return false;
            }

            try
            {
                // For example, a toggle of 2 sets IsOn to true, while 1 or 0 set it to false. An
                // exception from the COM call becomes a false return and leaves IsOn unchanged.
                int onOff = cmd.get_GetToggleValue(ENUM_FIELD_TYPES.ONOFF_TYPE, 0);
                this.IsOn = onOff == 2;
            }
            catch (Exception)
            {
                return false;
            }

            return true;
        }

        public override bool toPcdmisCommand(ref Command cmd)
        {
            // Unlike fromPcdmisCommand, this does not check the command type. Any exception from
            // SetToggleString is reported as false.
            try
            {
                int onOff = this.IsOn ? 2 : 1;
                cmd.SetToggleString(onOff, ENUM_FIELD_TYPES.ONOFF_TYPE, 0);
            }
            catch (Exception)
            {
                return false;
            }

            return true;
        }

        #endregion

        #region Operators

        public override object Clone()
        {
            return new FastProbe()
            {
                IsOn = this.IsOn
            };
        }

        public override int CompareTo(object obj)
        {
            // An argument of another type throws NotSupportedException instead of returning -1.
            if (!(obj is FastProbe))
            {
                throw new NotSupportedException();
            }

            FastProbe that = obj as FastProbe;
            if (this.IsOn != that.IsOn)
            {
                return -1;
            }

            return 0;
        }

        #endregion
    }
}
