/*
 * Maps a probe auto-calibration command of PC-DMIS to and from four properties: a parameter set
 * name, how the qualification tool moved, and two on/off flags. fromPcdmisCommand reads the
 * command fields into the properties. toPcdmisCommand writes them back with the same field ids and
 * the same toggle mapping, where 2 means true and 1 means false. CreateCommand adds a new command
 * to a part program and fills it through toPcdmisCommand. Clone and the copy constructor copy all
 * four values, and CompareTo answers only equal (0) or not equal (-1).
 */
using PCDLRN;
using System;
using System.Collections.Generic;

namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    public class AutoCalibrateProbe : Element
    {
        #region Public Properties
        public string ParameterSet { get; set; }
        /// <summary>
        /// Reads and writes the public field qualToolMoved, so both names share one value, which
        /// starts as YES_MANUAL.
        /// </summary>
        public CalibrateMoveTypeEnum QualToolMoved
        {
            get => this.qualToolMoved;
            set => this.qualToolMoved = value;
        }
        public bool IsShowSummary { get; set; } = false;
        public bool IsOverWriteResultFile { get; set; } = false;
        #endregion
        #region Public Variables
        /// <summary>
        /// Backing store for QualToolMoved, exposed directly; the copy constructor copies this
        /// field rather than going through the property.
        /// </summary>
        public CalibrateMoveTypeEnum qualToolMoved = CalibrateMoveTypeEnum.YES_MANUAL;

        #endregion
        /// <summary>
        /// default constructor
        /// </summary>
        public AutoCalibrateProbe() : base() { }

        /// <summary>
        /// copy constructor
        /// </summary>
        /// <param name="input"></param>
        public AutoCalibrateProbe(AutoCalibrateProbe input)
        {
            this.ParameterSet = input.ParameterSet;
            this.qualToolMoved = input.qualToolMoved;
            this.IsShowSummary = input.IsShowSummary;
            this.IsOverWriteResultFile = input.IsOverWriteResultFile;
        }

        /// <summary>
        /// If cmd is of another type, fromPcdmisCommand returns false and the properties keep their
        /// defaults: null ParameterSet, YES_MANUAL, false and false.
        /// </summary>
        public AutoCalibrateProbe (Command cmd)
        {
            this.fromPcdmisCommand(cmd);
        }

        public override List<OBTYPE> SupportedCommandTypes
        {
            get
            {
                return new List<OBTYPE> { OBTYPE.AUTOCALIB_PROBE_COMMAND };
            }
        }

        /// <summary>
        /// clone method
        /// </summary>
        /// <returns></returns>
        public override object Clone()
        {
            return new AutoCalibrateProbe(this);
        }

        /// <summary>
        /// Create a new command and inserts it as the current command in PC-DMIS
        /// </summary>
        /// <param name="partProgram"></param>
        /// <returns></returns>
        public override Command CreateCommand(PartProgram partProgram)
        {
            // Add may return null, and then null is returned with nothing written; the success
            // flag of toPcdmisCommand is not checked.
            Command cmd = partProgram.Commands.Add(OBTYPE.AUTOCALIB_PROBE_COMMAND, true);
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
            if (cmd.Type != OBTYPE.AUTOCALIB_PROBE_COMMAND)
            {
                return false;
            }

            try
            {
                this.ParameterSet = cmd.GetText(ENUM_FIELD_TYPES.REF_ID, 0);
                // The toggle number is cast straight to the enum, so the enum values must match
                // the toggle indices; toPcdmisCommand casts back the same way.
                this.QualToolMoved = (CalibrateMoveTypeEnum)cmd.GetToggleValue(ENUM_FIELD_TYPES.MOVE_TYPE);
                int showID = cmd.GetToggleValue(ENUM_FIELD_TYPES.SHOW_DETAILS);
                // Toggle value 2 means on, and any other value, such as 1, gives false.
                this.IsShowSummary = showID == 2 ? true : false;
                int writeToResultFile = cmd.GetToggleValue(ENUM_FIELD_TYPES.READ_WRITE);
                this.IsOverWriteResultFile = writeToResultFile == 2 ? true : false;
            }
            catch (Exception)
            {
                // Any exception from the command calls gives false, and properties set before the
                // failing call keep their new values.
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
                cmd.PutText(this.ParameterSet, ENUM_FIELD_TYPES.REF_ID, 0);
                cmd.SetToggleString((int)this.QualToolMoved, ENUM_FIELD_TYPES.MOVE_TYPE);
                // Example: IsShowSummary true writes toggle 2 and false writes 1, the inverse of
                // the reading in fromPcdmisCommand.
                int ID = this.IsShowSummary ? 2 : 1;
                cmd.SetToggleString(ID, ENUM_FIELD_TYPES.SHOW_DETAILS);
                ID = this.IsOverWriteResultFile ? 2 : 1;
                cmd.SetToggleString(ID, ENUM_FIELD_TYPES.READ_WRITE);
            }
            catch (Exception)
            {
                return false;
            }
            return true;
        }

        /// <summary>
        /// Comparison operator overload for usr_calprb feature
        /// </summary>
        /// <param name="obj"></param>
        /// <returns></returns>
        public override int CompareTo(object obj)
        {
            if (!(obj is AutoCalibrateProbe))
            {
                return -1;
            }

            AutoCalibrateProbe that = obj as AutoCalibrateProbe;
            // ParameterSet is compared case-sensitively, and any difference gives -1, so the
            // result tells only equal or not, never an order.
            if (string.Compare(this.ParameterSet, that.ParameterSet) != 0 || this.QualToolMoved != that.QualToolMoved ||
                this.IsShowSummary != that.IsShowSummary || this.IsOverWriteResultFile != that.IsOverWriteResultFile)
            {
                return -1;
            }
            return 0;
        }
    }
}
