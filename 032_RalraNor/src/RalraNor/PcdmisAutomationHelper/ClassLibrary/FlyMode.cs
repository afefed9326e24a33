/*
 * Keeps one fly-mode switch and converts it to and from the FLY_MODE_TYPE toggle of a PC-DMIS
 * FLY_MODE command. A toggle of 2 reads as on and any other value as off, while writing sends 2
 * for on and 1 for off. CreateCommand appends a FLY_MODE command and fills it, Clone copies the
 * flag into a new instance, and CompareTo returns 0 only when both flags agree.
 */
namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    using PCDLRN;
    using System;
    using System.Collections.Generic;
    using System.Xml.Serialization;

    public class FlyMode : ProbeParameter
    {
        #region Properties

        public bool IsFlyModeOn { get; set; }

        #endregion

        #region Construction

        public FlyMode() : base()
        {

        }

        public FlyMode(Command cmd)
        {
            // The result is ignored, so for another command type IsFlyModeOn keeps its default of
            // false.
            this.fromPcdmisCommand(cmd);
        }

        #endregion

        #region Operators

        public override object Clone()
        {
            return new FlyMode()
            {
                IsFlyModeOn = this.IsFlyModeOn
            };
        }

        #endregion

        #region PC-DMIS CAD Functions

        public override List<OBTYPE> SupportedCommandTypes
        {
            get
            {
                return new List<OBTYPE> { OBTYPE.FLY_MODE };
            }
        }

        public override Command CreateCommand(PartProgram partProgram)
        {
            Command cmd = partProgram.Commands.Add(OBTYPE.FLY_MODE, true);
            // When Add returns null, nothing is written and null goes back to the caller.
            if (cmd != null)
            {
                this.toPcdmisCommand(ref cmd);
            }
            return cmd;
        }

        public override bool fromPcdmisCommand(Command cmd)
        {
            if (cmd.Type != OBTYPE.FLY_MODE)
            {
                return false;
            }

            try
            {
                // For example, 2 gives true and 1 gives false. Any exception from the COM call is
                // turned into a false return, and the flag is left as it was.
                int onOffType = cmd.get_GetToggleValue(ENUM_FIELD_TYPES.FLY_MODE_TYPE, 0);
                this.IsFlyModeOn = onOffType == 2;
            }
            catch (Exception)
            {
                return false;
            }

            return true;
        }

        public override bool toPcdmisCommand(ref Command cmd)
        {
            // Unlike fromPcdmisCommand, this does not check the command type, and exceptions
            // become false.
            try
            {
                int onOffType = this.IsFlyModeOn ? 2 : 1;
                cmd.SetToggleString(onOffType, ENUM_FIELD_TYPES.FLY_MODE_TYPE, 0);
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
            if (!(obj is FlyMode))
            {
                // Arguments of any other type throw rather than compare.
                throw new NotSupportedException();
            }

            FlyMode that = obj as FlyMode;
            if (this.IsFlyModeOn != that.IsFlyModeOn)
            {
                return -1;
            }

            return 0;
        }

        #endregion
    }
}
