/*
 * Handles flatness dimension commands on top of the base dimension conversion. After the base read
 * or write succeeds, it also maps ID and Feat1 to the command's ID and REF_ID text fields.
 */
using System;
using System.Collections.Generic;

namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
	public class LegacyFlatness : LegacyDimension
	{
		public override List<PCDLRN.OBTYPE> SupportedCommandTypes
		{
			get
			{
				return new List<PCDLRN.OBTYPE>()
				{
					PCDLRN.OBTYPE.DIMENSION_FLATNESS
				};
			}
		}

		public LegacyFlatness()
        {
        }
		public LegacyFlatness(PCDLRN.Command cmd)
        {
			this.fromPcdmisCommand(cmd);
		}
		public LegacyFlatness(LegacyFlatness flatnessDim) : base(flatnessDim)
        {
        }

		public override bool fromPcdmisCommand(PCDLRN.Command cmd)
		{
			if(cmd.Type != PCDLRN.OBTYPE.DIMENSION_FLATNESS)
            {
				return false;
            }
			try
			{
				if (base.fromPcdmisCommand(cmd))
				{
					// These values overwrite the ID and Feat1 the base just read from the
					// DimensionCmd.
					this.ID = cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.ID);
					this.Feat1 = cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.REF_ID);
					return true;
				}
				return false;
			}
			catch (Exception)
			{
				return false;
			}
		}

		public override bool toPcdmisCommand(ref PCDLRN.Command cmd)
		{
			if(base.toPcdmisCommand(ref cmd))
            {
				// The ID is written even when it is empty, unlike in the base method, which skips
				// an empty ID.
				cmd.PutText(this.ID, PCDLRN.ENUM_FIELD_TYPES.ID);
				cmd.PutText(this.Feat1, PCDLRN.ENUM_FIELD_TYPES.REF_ID);
				return true;
			}
			return false;
		}

		public override PCDLRN.Command CreateCommand(PCDLRN.PartProgram partProgram)
		{
			PCDLRN.Command cmd = partProgram.Commands.Add(PCDLRN.OBTYPE.DIMENSION_FLATNESS, true);
			if(cmd != null)
            {
				this.toPcdmisCommand(ref cmd);
            }
			return cmd;
		}

		/// <summary>
		/// Only base fields are compared, so a LegacyDistance with equal base fields also returns
		/// 0.
		/// </summary>
		public override int CompareTo(object obj)
		{
			return base.CompareTo(obj);
		}

		public override object Clone()
		{
			return new LegacyFlatness(this);
		}
	}
}
