/*
 * Models a PCDLRN SET_WORKPLANE command with one axis value, ActivePlane, stored as the integer
 * toggle of the WORK_PLANE field. New objects start at ZPLUS. fromPcdmisCommand replaces that
 * value with the command's toggle cast to AxisType, and toPcdmisCommand and CreateCommand write it
 * back. CompareTo returns 0 only when both planes match.
 */
using System.Collections.Generic;

namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    public class WorkPlane : ParameterChange
    {
        private AxisType activePlane;
        public AxisType ActivePlane
        {
            get { return activePlane; }
            set { activePlane = value; }
        }

        public WorkPlane()
        {
            initialize();
        }

        public WorkPlane(PCDLRN.Command cmd)
        {
            // initialize runs first, so a command of another type still leaves the plane at ZPLUS.
            initialize();
            fromPcdmisCommand(cmd);
        }

        /// <summary>
        /// Copies the plane directly; initialize is not needed here because the value is
        /// overwritten at once.
        /// </summary>
        public WorkPlane(WorkPlane input)
        {
            activePlane = input.ActivePlane;
        }

        private void initialize()
        {
            activePlane = AxisType.ZPLUS;
        }

        public override List<PCDLRN.OBTYPE> SupportedCommandTypes
        {
            get { return new List<PCDLRN.OBTYPE> { PCDLRN.OBTYPE.SET_WORKPLANE }; }
        }

        public override PCDLRN.Command CreateCommand(PCDLRN.PartProgram partProgram)
        {
            PCDLRN.Command cmd = partProgram.Commands.Add(PCDLRN.OBTYPE.SET_WORKPLANE, true);
            toPcdmisCommand(ref cmd);
            return cmd;
        }

        public override bool fromPcdmisCommand(PCDLRN.Command cmd)
        {
            if (cmd.Type != PCDLRN.OBTYPE.SET_WORKPLANE)
                return false;
            // The toggle is cast without a range check, so AxisType's numeric values must equal
            // the toggle numbering used by SetToggleString on write.
            activePlane = (AxisType)cmd.get_GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.WORK_PLANE, 0);
            return true;
        }

        public override bool toPcdmisCommand(ref PCDLRN.Command cmd)
        {
            if (cmd.Type != PCDLRN.OBTYPE.SET_WORKPLANE)
                return false;
            cmd.SetToggleString((int)activePlane, PCDLRN.ENUM_FIELD_TYPES.WORK_PLANE, 0);
            return true;
        }

        public override object Clone()
        {
            return new WorkPlane(this);
        }

        public override int CompareTo(object obj)
        {
            // A non-WorkPlane argument gives -1, the same result as a plane mismatch.
            if (!(obj is WorkPlane))
                return -1;
            WorkPlane wp2 = obj as WorkPlane;
            if (this.activePlane == wp2.ActivePlane)
                return 0;
            return -1;
        }
    }
}
