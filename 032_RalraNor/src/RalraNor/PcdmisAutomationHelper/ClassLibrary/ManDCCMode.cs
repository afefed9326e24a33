/*
 * Keeps the manual-or-DCC choice of a PC-DMIS MAN_DCC_MODE command as one flag, IsManualMode, read
 * from and written to the MODE_TYPE toggle. Toggle 2 maps to manual and every other value to not
 * manual; writing sends 2 for manual and 1 otherwise. CreateCommand appends the command and fills
 * it, CompareTo returns 0 only when both flags match, and Clone copies the flag.
 */
namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    using PCDLRN;
    using System;
    using System.Collections.Generic;
    using System.Xml.Serialization;

    public class ManDCCMode : ProbeParameter
    {
        #region Properties

        public bool IsManualMode { get; set; }

        #endregion

        #region Construction

        public ManDCCMode() : base()
        {
        }

        public ManDCCMode(Command cmd)
        {
            // The result is ignored, so for another command type IsManualMode keeps its default of
            // false.
            this.fromPcdmisCommand(cmd);
        }

        #endregion

        #region PC-DMIS CAD Functions

        public override List<OBTYPE> SupportedCommandTypes
        {
            get
            {
                return new List<OBTYPE> { OBTYPE.MAN_DCC_MODE };
            }
        }

        public override Command CreateCommand(PartProgram partProgram)
        {
            Command cmd = partProgram.Commands.Add(OBTYPE.MAN_DCC_MODE, true);
            // When Add returns null, nothing is written and null is returned.
            if (cmd != null)
            {
                this.toPcdmisCommand(ref cmd);
            }
            return cmd;
        }

        public override bool fromPcdmisCommand(Command cmd)
        {
            if (cmd.Type != OBTYPE.MAN_DCC_MODE)
            {
                return false;
            }

            try
            {
                // For example, a MODE_TYPE of 2 gives IsManualMode true, and 1 gives false. A
                // thrown exception turns into a false return and leaves the flag unchanged.
                int onOff = cmd.get_GetToggleValue(ENUM_FIELD_TYPES.MODE_TYPE, 0);
                this.IsManualMode = onOff == 2;
            }
            catch (Exception)
            {
                return false;
            }

            return true;
        }

        public override bool toPcdmisCommand(ref Command cmd)
        {
            try
            {
                // No command type check is made here; an exception from SetToggleString is
                // reported as false.
                int onOff = this.IsManualMode ? 2 : 1;
                cmd.SetToggleString(onOff, ENUM_FIELD_TYPES.MODE_TYPE, 0);
            }
            catch (Exception)
            {
                return false;
            }

            return true;
        }

        #endregion

        #region Operators

        public override int CompareTo(object obj)
        {
            if (!(obj is ManDCCMode))
            {
                // Arguments of another type throw NotSupportedException rather than compare.
                throw new NotSupportedException();
            }

            ManDCCMode that = obj as ManDCCMode;
            if (this.IsManualMode != that.IsManualMode)
            {
                return -1;
            }

            return 0;
        }

        public override object Clone()
        {
            return new ManDCCMode()
            {
                IsManualMode = this.IsManualMode
            };
        }

        #endregion
    }
}
