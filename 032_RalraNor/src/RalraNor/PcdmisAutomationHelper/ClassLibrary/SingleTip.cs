using System;
using System.Collections.Generic;
using PCDLRN;
using RalraNor.PcdmisAutomationHelper.Interfaces;

namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    public class SingleTip : Element
    {
        #region Public Properties
        public string ReferenceFeature { get; set; }
        public string QualToolId { get; set; }
        public bool IsMoved { get; set; }
        public double StandardDeviation { get; set; }
        /// <summary>
        /// The three points stay null until set or parsed; the copy constructor, toPcdmisCommand
        /// and CompareTo read them and need them non-null.
        /// </summary>
        public Point TheoIPoint { get; set; }
        public double TheoDiameter { get; set; }
        public Point ToolIPoint { get; set; }
        public double ToolDiameter { get; set; }
        public Point DevIPoint { get; set; }
        public double DevDiameter{ get; set; }
        #endregion

        /// <summary>
        /// Leaves strings and points null and numbers at 0.
        /// </summary>
        public SingleTip() : base() { }

        public SingleTip(SingleTip input)
        {
            this.ReferenceFeature = input.ReferenceFeature;
            this.QualToolId = input.QualToolId;
            this.IsMoved = input.IsMoved;
            this.StandardDeviation = input.StandardDeviation;
            // Each point is cloned, so the copy can be changed without touching the source.
            this.TheoIPoint = input.TheoIPoint.Clone() as Point;
            this.TheoDiameter = input.TheoDiameter;
            this.ToolIPoint = input.ToolIPoint.Clone() as Point;
            this.ToolDiameter = input.ToolDiameter;
            this.DevIPoint = input.DevIPoint.Clone() as Point;
            this.DevDiameter = input.DevDiameter;
        }

        /// <summary>
        /// If cmd is not a CALIB_SPHERE command, the properties stay at their defaults.
        /// </summary>
        public SingleTip(Command cmd)
        {
            this.fromPcdmisCommand(cmd);
        }

        /// <summary>
        /// define the command types that can be parsed by this class
        /// </summary>
        public override List<OBTYPE> SupportedCommandTypes
        {
            get
            {
                return new List<OBTYPE> { OBTYPE.CALIB_SPHERE};
            }
        }

        /// <summary>
        /// clone method
        /// </summary>
        /// <returns></returns>
        public override object Clone()
        {
            return new SingleTip(this);
        }

        /// <summary>
        /// Create a new command and inserts it as the current command in PC-DMIS
        /// </summary>
        /// <param name="partProgram"></param>
        /// <returns></returns>
        public override Command CreateCommand(PartProgram partProgram)
        {
            Command cmd = partProgram.Commands.Add(OBTYPE.CALIB_SPHERE, true);
            // Add may return null, and then null is returned with nothing written; the result of
            // toPcdmisCommand is not checked.
            if (cmd != null)
            {
                this.toPcdmisCommand(ref cmd);
            }
            return cmd;
        }

        /// <summary>
        /// parses a pcdmis command
        /// </summary>
        /// <param name="cmd"></param>
        /// <returns></returns>
        public override bool fromPcdmisCommand(Command cmd)
        {
            if (cmd.Type != OBTYPE.CALIB_SPHERE)
            {
                return false;
            }

            try
            {
                // Reference feature and qualification tool id occupy REF_ID slots 1 and 2.
                this.ReferenceFeature = cmd.GetText(ENUM_FIELD_TYPES.REF_ID, 1);
                this.QualToolId = cmd.GetText(ENUM_FIELD_TYPES.REF_ID, 2);
                var show = cmd.GetToggleValue(ENUM_FIELD_TYPES.MOVE_TYPE);
                // The moved flag comes from the MOVE_TYPE toggle: 2 gives true, and anything else
                // gives false.
                this.IsMoved = show == 2 ? true : false;
                this.StandardDeviation = Convert.ToDouble(cmd.GetText(ENUM_FIELD_TYPES.STANDARD_DEVIATION));
                this.TheoIPoint = new Point();
                this.TheoIPoint.X = Convert.ToDouble(cmd.GetText(ENUM_FIELD_TYPES.THEO_X));
                this.TheoIPoint.Y = Convert.ToDouble(cmd.GetText(ENUM_FIELD_TYPES.THEO_Y));
                this.TheoIPoint.Z = Convert.ToDouble(cmd.GetText(ENUM_FIELD_TYPES.THEO_Z));
                this.TheoDiameter = Convert.ToDouble(cmd.GetText(ENUM_FIELD_TYPES.THEO_DIAM));
                this.ToolIPoint = new Point();
                this.ToolIPoint.X = Convert.ToDouble(cmd.GetText(ENUM_FIELD_TYPES.TOOL_X));
                this.ToolIPoint.Y = Convert.ToDouble(cmd.GetText(ENUM_FIELD_TYPES.TOOL_Y));
                this.ToolIPoint.Z = Convert.ToDouble(cmd.GetText(ENUM_FIELD_TYPES.TOOL_Z));
                this.ToolDiameter = Convert.ToDouble(cmd.GetText(ENUM_FIELD_TYPES.TOOL_DIAM));
                this.DevIPoint = new Point();
                this.DevIPoint.X = Convert.ToDouble(cmd.GetText(ENUM_FIELD_TYPES.DEV_X));
                this.DevIPoint.Y = Convert.ToDouble(cmd.GetText(ENUM_FIELD_TYPES.DEV_Y));
                this.DevIPoint.Z = Convert.ToDouble(cmd.GetText(ENUM_FIELD_TYPES.DEV_Z));
                this.DevDiameter = Convert.ToDouble(cmd.GetText(ENUM_FIELD_TYPES.DEV_DIAM));
            }
            catch (Exception)
            {
                return false;
            }
            return true;
        }

        /// <summary>
        /// Writes the member variable information to the PC-DMIS Command
        /// </summary>
        /// <param name="cmd"></param>
        /// <returns></returns>
        public override bool toPcdmisCommand(ref Command cmd)
        {
            try
            {
                cmd.PutText(this.ReferenceFeature, ENUM_FIELD_TYPES.REF_ID, 1);
                cmd.PutText(this.QualToolId, ENUM_FIELD_TYPES.REF_ID, 2);
                // IsMoved true writes toggle 2 and false writes 1, matching the reading in
                // fromPcdmisCommand.
                int show = this.IsMoved ? 2 : 1;
                cmd.SetToggleString(show, ENUM_FIELD_TYPES.MOVE_TYPE);
                cmd.PutText(this.StandardDeviation.ToString(), ENUM_FIELD_TYPES.STANDARD_DEVIATION);
                cmd.PutText(this.TheoIPoint.X.ToString(), ENUM_FIELD_TYPES.THEO_X);
                cmd.PutText(this.TheoIPoint.Y.ToString(), ENUM_FIELD_TYPES.THEO_Y);
                cmd.PutText(this.TheoIPoint.Z.ToString(), ENUM_FIELD_TYPES.THEO_Z);
                cmd.PutText(this.TheoDiameter.ToString(), ENUM_FIELD_TYPES.THEO_DIAM);
                cmd.PutText(this.ToolIPoint.X.ToString(), ENUM_FIELD_TYPES.TOOL_X);
                cmd.PutText(this.ToolIPoint.Y.ToString(), ENUM_FIELD_TYPES.TOOL_Y);
                cmd.PutText(this.ToolIPoint.Z.ToString(), ENUM_FIELD_TYPES.TOOL_Z);
                cmd.PutText(this.ToolDiameter.ToString(), ENUM_FIELD_TYPES.TOOL_DIAM);
                cmd.PutText(this.DevIPoint.X.ToString(), ENUM_FIELD_TYPES.DEV_X);
                cmd.PutText(this.DevIPoint.Y.ToString(), ENUM_FIELD_TYPES.DEV_Y);
                cmd.PutText(this.DevIPoint.Z.ToString(), ENUM_FIELD_TYPES.DEV_Z);
                cmd.PutText(this.DevDiameter.ToString(), ENUM_FIELD_TYPES.DEV_DIAM);
            }
            catch (Exception)
            {
                // Any exception, including one from a null point, gives false, and fields written
                // before it stay in the command.
                return false;
            }
            return true;
        }

        /// <summary>
        /// Comparison operator overload for usr_sphere feature
        /// </summary>
        /// <param name="obj"></param>
        /// <returns></returns>
        public override int CompareTo(object obj)
        {
            if (!(obj is SingleTip))
            {
                return -1;
            }

            SingleTip that = obj as SingleTip;
            // Strings and doubles are compared exactly with != and the points through
            // Point.CompareTo, so 1.0 and 1.0000001 differ; any difference gives -1.
            if (this.ReferenceFeature != that.ReferenceFeature || this.QualToolId != that.QualToolId ||
                this.IsMoved != that.IsMoved || this.StandardDeviation != that.StandardDeviation ||
                this.TheoIPoint.CompareTo(that.TheoIPoint) != 0 || this.TheoDiameter != that.TheoDiameter ||
                this.ToolIPoint.CompareTo(that.ToolIPoint) != 0 || this.ToolDiameter != that.ToolDiameter ||
                this.DevIPoint.CompareTo(that.DevIPoint) != 0 || this.DevDiameter != that.DevDiameter)
            {
                return -1;
            }
            return 0;
        }
    }
}
