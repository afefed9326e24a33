/*
 * Extends the base dimension for 2D and 3D distance commands. It adds the dimensional type, the
 * shortest/longest choice and the radius type, each stored as a toggle field. The base conversion
 * runs first in both directions, and the extra toggles are handled only when it succeeds.
 * CreateCommand picks the command type from the dimensional type and then fills it in.
 */
using System;
using System.Collections.Generic;

namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
	public class LegacyDistance : LegacyDimension
	{
		private LegacySizeDimensionalTypeEnum dimensionalType = LegacySizeDimensionalTypeEnum.TwoDimensional;
		private bool shortest;
		private LegacyDimensionDistanceRadiusTypeEnum radiusType = LegacyDimensionDistanceRadiusTypeEnum.NO_RADIUS;

		public LegacySizeDimensionalTypeEnum DimensionalType { get => dimensionalType; set => dimensionalType = value; }
		public bool Shortest { get => shortest; set => shortest = value; }
		public LegacyDimensionDistanceRadiusTypeEnum RadiusType { get => radiusType; set => radiusType = value; }
		public override List<PCDLRN.OBTYPE> SupportedCommandTypes
		{
			get
			{
				return new List<PCDLRN.OBTYPE>()
				{
					PCDLRN.OBTYPE.DIMENSION_3D_DISTANCE,
					PCDLRN.OBTYPE.DIMENSION_2D_DISTANCE
				};
			}
		}

		public LegacyDistance()
		{
			dimensionalType = LegacySizeDimensionalTypeEnum.TwoDimensional;
			shortest = false;
			radiusType = LegacyDimensionDistanceRadiusTypeEnum.NO_RADIUS;
		}
		/// <summary>
		/// The implicit base constructor has already created the analysis and tolerance objects
		/// that fromPcdmisCommand fills. The result is not checked, so a command of the wrong type
		/// leaves the defaults in place.
		/// </summary>
		public LegacyDistance(PCDLRN.Command cmd)
		{
			dimensionalType = LegacySizeDimensionalTypeEnum.TwoDimensional;
			shortest = false;
			radiusType = LegacyDimensionDistanceRadiusTypeEnum.NO_RADIUS;
            this.fromPcdmisCommand(cmd);
		}
		public LegacyDistance(LegacyDistance distanceDim) : base(distanceDim)
        {
			this.dimensionalType = distanceDim.DimensionalType;
			this.shortest = distanceDim.Shortest;
			this.radiusType = distanceDim.RadiusType;
		}

		public override bool fromPcdmisCommand(PCDLRN.Command cmd)
		{
			// The type is checked before the base read, so other dimension commands are rejected
			// without touching any fields.
			if(cmd.Type != PCDLRN.OBTYPE.DIMENSION_2D_DISTANCE && cmd.Type != PCDLRN.OBTYPE.DIMENSION_3D_DISTANCE)
            {
				return false;
            }
			try
			{
				if(base.fromPcdmisCommand(cmd))
                {
					PCDLRN.DimensionCmd dim = cmd.DimensionCommand;
					// The toggle value is cast straight to the enum, so the enum's numbers must
					// line up with the command's toggle indexes.
					dimensionalType = (LegacySizeDimensionalTypeEnum)cmd.get_GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.TWO_D_THREE_D_TYPE);
                    int shortOrLong = cmd.get_GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.BF_MATH_TYPE);
					// Toggle 2 sets shortest and any other value clears it.
					shortest = (shortOrLong == 2);
					radiusType = (LegacyDimensionDistanceRadiusTypeEnum)cmd.get_GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.RADIUS_TYPE);
					return true;
				}
                return false;
            }
			catch (Exception)
			{
				return false;
			}
		}

		/// <summary>
		/// Exceptions from these toggle writes are not caught here, unlike in the base method.
		/// </summary>
		public override bool toPcdmisCommand(ref PCDLRN.Command cmd)
		{
			if(base.toPcdmisCommand(ref cmd))
            {
				cmd.SetToggleString((int)dimensionalType, PCDLRN.ENUM_FIELD_TYPES.TWO_D_THREE_D_TYPE);
				cmd.SetToggleString(shortest ? 2 : 1, PCDLRN.ENUM_FIELD_TYPES.BF_MATH_TYPE);
				cmd.SetToggleString((int)radiusType, PCDLRN.ENUM_FIELD_TYPES.RADIUS_TYPE);
				return true;
			}
			return false;
		}

		public override PCDLRN.Command CreateCommand(PCDLRN.PartProgram partProgram)
		{
			// A ThreeDimensional type adds a 3D distance command, and every other type adds a 2D
			// one.
			PCDLRN.Command cmd = partProgram.Commands.Add(dimensionalType == LegacySizeDimensionalTypeEnum.ThreeDimensional ? PCDLRN.OBTYPE.DIMENSION_3D_DISTANCE : PCDLRN.OBTYPE.DIMENSION_2D_DISTANCE , true);
            if(cmd != null)
            {
				// The write result is ignored, so the command is returned even if filling it
				// fails.
				this.toPcdmisCommand(ref cmd);
			}
			return cmd;
		}

		/// <summary>
		/// Returns -1 for non-distance objects. The base comparison runs first, so a deviation
		/// mismatch still records ErrorMessage.
		/// </summary>
		public override int CompareTo(object obj)
		{
			if (obj is LegacyDistance)
			{
				LegacyDistance distance = obj as LegacyDistance;
				if (base.CompareTo(obj) != 0 ||
					distance.RadiusType != this.radiusType ||
					distance.Shortest != this.shortest ||
					distance.DimensionalType != this.dimensionalType
					)
				{
					return -1;
				}
				return 0;
			}
			return -1;
		}

		public override object Clone()
		{
			return new LegacyDistance(this);
		}
	}
}
