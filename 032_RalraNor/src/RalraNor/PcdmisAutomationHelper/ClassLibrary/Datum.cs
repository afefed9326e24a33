/*
 * Maps a DATDEF_COMMAND to two strings and back: the datum name comes from the ID field and the
 * reference feature from the REF_ID field. fromPcdmisCommand and toPcdmisCommand both refuse any
 * other command type with false. CreateCommand adds a new DATDEF_COMMAND before filling it.
 */
using System;

using MeasurLib;

using PCDLRN;

namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    public class Datum : Element
    {
		#region Properties
		public String DatumName { get; set; }
		public String ReferenceFeature { get; set; }
		#endregion Properties

		#region Constructors
		public Datum()
        {
        }

        public Datum(Command cmd)
        {
            // If cmd is not a DATDEF_COMMAND, both properties stay null.
            fromPcdmisCommand(cmd);
        }

        public Datum(Datum datum)
        {
            DatumName = datum.DatumName;
            ReferenceFeature = datum.ReferenceFeature;
        }
		#endregion Constructors

		#region Methods
		public override bool fromPcdmisCommand(Command cmd)
        {
            if (cmd.Type != OBTYPE.DATDEF_COMMAND)
            {
                return false;
            }

            DatumName = cmd.GetText(ENUM_FIELD_TYPES.ID, 0);
            ReferenceFeature = cmd.GetText(ENUM_FIELD_TYPES.REF_ID, 0);

            return true;
        }

        public override bool toPcdmisCommand(ref Command cmd)
        {
            if (cmd.Type != OBTYPE.DATDEF_COMMAND)
            {
                return false;
            }

            cmd.PutText(DatumName, ENUM_FIELD_TYPES.ID, 0);
            cmd.PutText(ReferenceFeature, ENUM_FIELD_TYPES.REF_ID, 0);

            return true;

        }

        public override Command CreateCommand(PartProgram partProgram)
        {
            // The new command already has the DATDEF type, so toPcdmisCommand passes its type
            // check; its bool result is not looked at.
            Command datmCommand = partProgram.Commands.Add(OBTYPE.DATDEF_COMMAND, true);
            toPcdmisCommand(ref datmCommand);

            return datmCommand;
        }

        public override Object Clone()
        {
            return new Datum(this);
        }

        /// <summary>
        /// Datum objects are ordered by name, then by reference feature.
        /// </summary>
        public override Int32 CompareTo(Object obj)
        {
            if (obj is Datum)
            {
                Datum other = (Datum)obj;
                // Ordinal comparison orders by char codes, so "A" sorts before "a", and a null
                // name sorts before any non-null one.
                Int32 result = String.Compare(DatumName, other.DatumName, StringComparison.Ordinal);
                if (result != 0)
                {
                    return result;
                }

                return String.Compare(ReferenceFeature, other.ReferenceFeature, StringComparison.Ordinal);
            }

            // Any non-Datum object, including null, compares as less.
            return -1;
        }
		#endregion Methods
    }
}
