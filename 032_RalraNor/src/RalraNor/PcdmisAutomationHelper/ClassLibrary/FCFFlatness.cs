/*
 * Builds a flatness dimension from a command. On top of the base fields it reads PerUnitWidth and
 * StandardType, then strips the ID. Comparison adds PerUnitWidth to the base field match.
 */
using System;

namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
	public class FCFFlatness : FCFDimension
	{
		private string perUnitWidth = string.Empty;
		public string PerUnitWidth { get { return perUnitWidth; } set { perUnitWidth = value; } }
		public FCFFlatness(PCDLRN.Command cmd)
		{
			fromPcdmisCommand(cmd);
			removeIdInfo();
		}
		public override int CompareTo(object obj)
		{
			if (obj is FCFFlatness)
			{
				// Any base mismatch returns -1 before PerUnitWidth is checked.
				if (base.CompareTo(obj) != 0) return -1;
				FCFFlatness other = obj as FCFFlatness;
				if (String.Compare(PerUnitWidth, other.PerUnitWidth, true) != 0) return -1;
				return 0;
			}
			return -1;
		}
		public override bool fromPcdmisCommand(PCDLRN.Command cmd)
		{
			if (!base.fromPcdmisCommand(cmd)) return false;
			PerUnitWidth = cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.PERUNIT_WIDTH, 0);
			StandardType = cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.FCF_STANDARD_TYPE, 0);
			return true;
		}
	}
}
