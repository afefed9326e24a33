// Datum of this library (missing from the files shipped), modelled on RalraNor.PcdmisAutomationHelper.ClassLibrary's,
// in this library's vocabulary (FromPcdmisCommand/ToPcdmisCommand).
using PcDmisDispatcher.Features;
using System;
using System.Collections.Generic;


using PCDLRN;

namespace PcDmisDispatcher.GDT
{
    /// <summary>
    /// Wraps a datum definition command: a datum name and the feature it refers to.
    /// </summary>
    public class Datum : Element
    {
		#region Properties
		public String DatumName { get; set; }
		public String ReferenceFeature { get; set; }
		/// <summary>The ids of the features the datum is defined on (written as their command names when ReferenceFeature is not set).</summary>
		public List<string> RefIds { get; set; } = new List<string>();
		#endregion Properties

		#region Constructors
		public Datum()
        {
        }

        public Datum(Command cmd)
        {
            FromPcdmisCommand(cmd);
        }

        public Datum(Datum datum)
        {
            DatumName = datum.DatumName;
            ReferenceFeature = datum.ReferenceFeature;
        }
		#endregion Constructors

		#region Methods
		/// <summary>
		/// Returns false and leaves both properties unchanged when the command is not a datum
		/// definition.
		/// </summary>
		public override bool FromPcdmisCommand(Command cmd)
        {
            if (cmd.Type != OBTYPE.DATDEF_COMMAND)
            {
                return false;
            }

            DatumName = cmd.GetText(ENUM_FIELD_TYPES.ID, 0);
            ReferenceFeature = cmd.GetText(ENUM_FIELD_TYPES.REF_ID, 0);

            return true;
        }

        public override bool ToPcdmisCommand(ref Command cmd)
        {
            if (cmd.Type != OBTYPE.DATDEF_COMMAND)
            {
                return false;
            }

            cmd.PutText(DatumName, ENUM_FIELD_TYPES.ID, 0);
            if (string.IsNullOrEmpty(ReferenceFeature) && RefIds != null)
            {
                for (int i = 0; i < RefIds.Count; i++)
                    cmd.PutText(GetCommandNameByCommandId(RefIds[i]), ENUM_FIELD_TYPES.REF_ID, i);
            }
            else
            {
                cmd.PutText(ReferenceFeature, ENUM_FIELD_TYPES.REF_ID, 0);
            }

            return true;

        }

        /// <summary>
        /// If ToPcdmisCommand returned false the new command would keep its defaults; the result is
        /// not checked.
        /// </summary>
        public override Command CreateCommand(PartProgram partProgram)
        {
            Command datmCommand = partProgram.Commands.Add(OBTYPE.DATDEF_COMMAND, true);
            ToPcdmisCommand(ref datmCommand);

            return datmCommand;
        }

        public override Object Clone()
        {
            return new Datum(this);
        }

        /// <summary>
        /// Any two Datum objects compare equal, whatever their names or reference features.
        /// </summary>
        public override Int32 CompareTo(Object obj)
        {
            if (obj is Datum)
            {
                return 0;
            }

            return -1;
        }
		#endregion Methods
    }
}
