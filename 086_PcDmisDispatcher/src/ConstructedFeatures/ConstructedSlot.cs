/*
 * Wraps a slot construction from a PC-DMIS part program so it can be read from a command,
 * compared, copied and written back as a new command. FromPcdmisCommand maps the command's object
 * type to a slot kind, attaches a construction method for best-fit and cast kinds, lets the base
 * class read the shared fields, then parses axis lengths and two orientation vectors.
 * CreateCommand turns the slot kind back into an object type, adds that command to the program and
 * fills it through ToPcdmisCommand. Every number crosses the command boundary as invariant-culture
 * text, so parsing and writing agree on the decimal separator.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using PCDLRN;
using PcDmisDispatcher.Enum;
using PcDmisDispatcher.Features;
using PcDmisDispatcher.Interfaces;
using PcDmisDispatcher.ConstructedMethods;


namespace PcDmisDispatcher.ConstructedFeatures
{

	public class ConstructedSlot : ConstructedFeature
	{
		/// <summary>
		/// Theoretical and measured major/minor axis values, stored in the command's MAJ_AXIS,
		/// MIN_AXIS, FETP_MAJ and FETP_MIN fields; they stay 0.0 until set or parsed.
		/// </summary>
		private double theoMajorAxis;
		private double theoMinorAxis;
		private double measMajorAxis;
		private double measMinorAxis;

		/// <summary>
		/// Theoretical and measured axis vectors, built from the AXIS_OPV_* and FETP_AXIS_OPV_*
		/// fields.
		/// </summary>
		private IVector angleVector;
		private IVector measAngleVector;
		/// <summary>
		/// Without a parsed command, the kind defaults to the restrained best-fit slot, and that is
		/// the command CreateCommand adds.
		/// </summary>
		private ConstructedSlotTypeEnum type = ConstructedSlotTypeEnum.CONST_BFRE_SLOT;
		private InOutTypeEnum inOutType = InOutTypeEnum.OUT;

		public ConstructedSlotTypeEnum Type
		{
			get { return type; }
			set { type = value; }
		}

		public double TheoMajorAxis
		{
			get { return theoMajorAxis; }
			set { theoMajorAxis = value; }
		}

		public double TheoMinorAxis
		{
			get { return theoMinorAxis; }
			set { theoMinorAxis = value; }
		}

		public double MeasMajorAxis
		{
			get { return measMajorAxis; }
			set { measMajorAxis = value; }
		}

		public double MeasMinorAxis
		{
			get { return measMinorAxis; }
			set { measMinorAxis = value; }
		}

		public IVector AngleVector
		{
			get { return angleVector; }
			set { angleVector = value; }
		}

		public IVector MeasAngleVector
		{
			get { return measAngleVector; }
			set { measAngleVector = value; }
		}

		public InOutTypeEnum InOutType
		{
			get { return inOutType; }
			set { inOutType = value; }
		}

		/// <summary>
		/// Builds a fresh list on each read; ToPcdmisCommand refuses any command whose type is not
		/// in it, and the nine entries match the nine branches of FromPcdmisCommand and
		/// CreateCommand.
		/// </summary>
		public override List<OBTYPE> SupportedCommandTypes
		{
			get
			{
				return new List<OBTYPE> {
					OBTYPE.ROUND_SLOT_CONST,
					OBTYPE.BESTFIT_SLOT_CONST,
					OBTYPE.BESTFIT_SLOT_RESTRAINED_CONST,
					OBTYPE.PROJ_SLOT_CONST,
					OBTYPE.CAST_SLOT_CONST,
					OBTYPE.BESTFIT_SQUARE_SLOT_CONST,
					OBTYPE.BESTFIT_SQUARE_SLOT_RESTRAINED_CONST,
					OBTYPE.PROJ_SQUARE_SLOT_CONST,
					OBTYPE.CAST_SQUARE_SLOT_CONST
				};
			}
		}

		public ConstructedSlot()
		{ 
			initialize(); 
		}

		/// <summary>
		/// The result of FromPcdmisCommand is ignored, so an unsupported command gives a slot with
		/// the defaults from initialize.
		/// </summary>
		public ConstructedSlot(Command cmd) 
		{ 
			initialize();
			
			FromPcdmisCommand(cmd);
		}

		/// <summary>
		/// Copies base state first, then the slot fields; initialize is not called here, so a null
		/// vector on the source stays null on the copy.
		/// </summary>
		public ConstructedSlot(ConstructedSlot feature) : base(feature)
		{
			Type = feature.Type;
			InOutType = feature.InOutType;
			
			MeasMajorAxis = feature.MeasMajorAxis;
			MeasMinorAxis = feature.MeasMinorAxis;
			TheoMajorAxis = feature.TheoMajorAxis;
			TheoMinorAxis = feature.TheoMinorAxis;
			
			// Each vector is replaced by its own Clone result instead of sharing the source's
			// instance.
			if (feature.AngleVector != null)
				AngleVector = (feature.AngleVector as Vector).Clone() as Vector;
			
			if (feature.MeasAngleVector != null)
				MeasAngleVector = (feature.MeasAngleVector as Vector).Clone() as Vector;
		}

		/// <summary>
		/// Gives the other two constructors zero axes, empty vectors and OUT before any command is
		/// parsed.
		/// </summary>
		private void initialize()
		{
			theoMajorAxis = 0.0;
			theoMinorAxis = 0.0;
			measMajorAxis = 0.0;
			measMinorAxis = 0.0;
			angleVector = new Vector();
			measAngleVector = new Vector();
			inOutType = InOutTypeEnum.OUT;
		}

		public override object Clone()
		{
			return new ConstructedSlot(this);
		}

		/// <summary>
		/// Returns 0 only when the base fields and every slot field match, otherwise -1 and never a
		/// positive value, so it acts as an equality test. Axis values match within the inherited
		/// epsilon. A vector is compared only when this side's vector is non-null.
		/// </summary>
		public override int CompareTo(object obj)
		{
			if (obj is ConstructedSlot)
			{
				if (base.CompareTo(obj) != 0)
					return -1;

				ConstructedSlot right = obj as ConstructedSlot;

				if (Type != right.Type ||
					Math.Abs(TheoMajorAxis - right.TheoMajorAxis) > epsilon ||
					Math.Abs(TheoMinorAxis - right.TheoMinorAxis) > epsilon ||
					Math.Abs(MeasMajorAxis - right.MeasMajorAxis) > epsilon ||
					Math.Abs(MeasMinorAxis - right.MeasMinorAxis) > epsilon ||
					InOutType != right.InOutType ||
					((AngleVector != null) && (((Vector)AngleVector).CompareTo(right.AngleVector) != 0)) ||
					((MeasAngleVector != null) && (((Vector)MeasAngleVector).CompareTo(right.MeasAngleVector) != 0)))
					return -1;

				return 0;
			}
			else
				return -1;
		}

		/// <summary>
		/// Returns false before touching any state when the command type is unsupported. Round and
		/// projected kinds set no ConstructedMethod, so any method already assigned is kept.
		/// </summary>
		public override bool FromPcdmisCommand(Command cmd)
		{
			if ((OBTYPE)cmd.Type == OBTYPE.ROUND_SLOT_CONST)
			{
				Type = ConstructedSlotTypeEnum.CONST_ROUND_SLOT;
			}
			else if ((OBTYPE)cmd.Type == OBTYPE.BESTFIT_SLOT_CONST)
			{
				Type = ConstructedSlotTypeEnum.CONST_BF_SLOT;
				ConstructedMethod = new SlotBestFitMethod();
			}
			else if ((OBTYPE)cmd.Type == OBTYPE.BESTFIT_SLOT_RESTRAINED_CONST)
			{
				Type = ConstructedSlotTypeEnum.CONST_BFRE_SLOT;
				ConstructedMethod = new SlotBestFitMethod();
			}
			else if ((OBTYPE)cmd.Type == OBTYPE.PROJ_SLOT_CONST)
			{
				Type = ConstructedSlotTypeEnum.CONST_PROJ_SLOT;
			}
			else if ((OBTYPE)cmd.Type == OBTYPE.CAST_SLOT_CONST)
			{
				Type = ConstructedSlotTypeEnum.CONST_CAST_SLOT;
				ConstructedMethod = new CastMethod();
			}
			else if ((OBTYPE)cmd.Type == OBTYPE.BESTFIT_SQUARE_SLOT_CONST)
			{
				Type = ConstructedSlotTypeEnum.CONST_BF_SQSLOT;
				ConstructedMethod = new SlotBestFitMethod();
			}
			else if ((OBTYPE)cmd.Type == OBTYPE.BESTFIT_SQUARE_SLOT_RESTRAINED_CONST)
			{
				Type = ConstructedSlotTypeEnum.CONST_BFRE_SQSLOT;
				ConstructedMethod = new SlotBestFitMethod();
			}
			else if ((OBTYPE)cmd.Type == OBTYPE.PROJ_SQUARE_SLOT_CONST)
			{
				Type = ConstructedSlotTypeEnum.CONST_PROJ_SQSLOT;
			}
			else if ((OBTYPE)cmd.Type == OBTYPE.CAST_SQUARE_SLOT_CONST)
			{
				Type = ConstructedSlotTypeEnum.CONST_CAST_SQSLOT;
				ConstructedMethod = new CastMethod();
			}
			else
			{
				return false;
			}

			// The base read runs only after the type is accepted, and its failure fails the whole
			// read.
			if (!base.FromPcdmisCommand(cmd))
				return false;

			var NumberCultureInfo = CultureInfo.InvariantCulture;

			// A failed TryParse writes 0.0 into the field, so a missing or non-numeric axis
			// becomes zero, not the previous value.
			double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.MAJ_AXIS, 0), NumberStyles.Float, NumberCultureInfo, out theoMajorAxis);
			double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.MIN_AXIS, 0), NumberStyles.Float, NumberCultureInfo, out theoMinorAxis);
			double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.FETP_MAJ, 0), NumberStyles.Float, NumberCultureInfo, out measMajorAxis);
			double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.FETP_MIN, 0), NumberStyles.Float, NumberCultureInfo, out measMinorAxis);

			// The IO toggle's integer is cast straight to InOutTypeEnum, the inverse of
			// SetToggleString in ToPcdmisCommand.
			InOutType = (InOutTypeEnum)cmd.get_GetToggleValue(ENUM_FIELD_TYPES.IO, 0);

			double i, j, k;
			// The vector is replaced only when all three components parse; otherwise the earlier
			// vector stays. i, j and k are reused for the measured vector below.
			if (double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.AXIS_OPV_I, 0), NumberStyles.Float, NumberCultureInfo, out i) &&
				double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.AXIS_OPV_J, 0), NumberStyles.Float, NumberCultureInfo, out j) &&
				double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.AXIS_OPV_K, 0), NumberStyles.Float, NumberCultureInfo, out k))
			{
				AngleVector = new Vector(i, j, k);
			}

			if (double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.FETP_AXIS_OPV_I, 0), NumberStyles.Float, NumberCultureInfo, out i) &&
				double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.FETP_AXIS_OPV_J, 0), NumberStyles.Float, NumberCultureInfo, out j) &&
				double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.FETP_AXIS_OPV_K, 0), NumberStyles.Float, NumberCultureInfo, out k))
			{
				MeasAngleVector = new Vector(i, j, k);
			}

			return true;
		}

		/// <summary>
		/// Writes every field itself rather than calling base.ToPcdmisCommand: ID, coordinate
		/// space, referenced features, axes, vectors, the construction method's fields, the
		/// theoretical and measured points, and the two toggles.
		/// </summary>
		public override bool ToPcdmisCommand(ref PCDLRN.Command cmd)
		{
			if (!SupportedCommandTypes.Contains(cmd.Type))
				return false;

			var numberCultureInfo = CultureInfo.InvariantCulture;
			cmd.ID = ID;
			// The coordinate type is written as its integer value in text form.
			cmd.PutText(((int)CoordinateType).ToString(numberCultureInfo), ENUM_FIELD_TYPES.CON_SPACE_UNITS, 0);

			// One reference goes to CALLING_FEATUREA index 0; with several, indexes start at 1, so
			// three references fill indexes 1, 2 and 3.
			for (int i = 0; i < RefIds.Count; ++i)
			{
				var idName = GetCommandNameByCommandId(RefIds[i]);

				if (RefIds.Count == 1)
					cmd.PutText(idName, ENUM_FIELD_TYPES.CALLING_FEATUREA, i);
				else
					cmd.PutText(idName, ENUM_FIELD_TYPES.CALLING_FEATUREA, i + 1);
			}

			cmd.PutText(TheoMinorAxis.ToString(numberCultureInfo), ENUM_FIELD_TYPES.MIN_AXIS, 0);

			if (AngleVector != null)
			{
				cmd.PutText(AngleVector.I.ToString(numberCultureInfo), ENUM_FIELD_TYPES.AXIS_OPV_I, 0);
				cmd.PutText(AngleVector.J.ToString(numberCultureInfo), ENUM_FIELD_TYPES.AXIS_OPV_J, 0);
				cmd.PutText(AngleVector.K.ToString(numberCultureInfo), ENUM_FIELD_TYPES.AXIS_OPV_K, 0);
			}

			cmd.PutText(TheoMajorAxis.ToString(numberCultureInfo), ENUM_FIELD_TYPES.MAJ_AXIS, 0);
			cmd.PutText(MeasMinorAxis.ToString(numberCultureInfo), ENUM_FIELD_TYPES.FETP_MIN, 0);

			if (MeasAngleVector != null)
			{
				cmd.PutText(MeasAngleVector.I.ToString(numberCultureInfo), ENUM_FIELD_TYPES.FETP_AXIS_OPV_I, 0);
				cmd.PutText(MeasAngleVector.J.ToString(numberCultureInfo), ENUM_FIELD_TYPES.FETP_AXIS_OPV_J, 0);
				cmd.PutText(MeasAngleVector.K.ToString(numberCultureInfo), ENUM_FIELD_TYPES.FETP_AXIS_OPV_K, 0);
			}
			
			cmd.PutText(MeasMajorAxis.ToString(numberCultureInfo), ENUM_FIELD_TYPES.FETP_MAJ, 0);
			// The construction method writes its own fields into the same command.
			ConstructedMethod.ToPcdmisCommand(ref cmd);

			// In Cartesian mode X, Y and Z go to NOM_X/Y/Z; otherwise the same three values go to
			// the phi, theta and radius fields. The vector is written the same way in both cases.
			if (CoordinateType == CoordinateTypeEnum.CARTESIAN)
			{
				cmd.PutText(TheoPoint.Vector.I.ToString(numberCultureInfo), ENUM_FIELD_TYPES.NOM_VECTOR_I, 0);
				cmd.PutText(TheoPoint.Vector.J.ToString(numberCultureInfo), ENUM_FIELD_TYPES.NOM_VECTOR_J, 0);
				cmd.PutText(TheoPoint.Vector.K.ToString(numberCultureInfo), ENUM_FIELD_TYPES.NOM_VECTOR_K, 0);
				cmd.PutText(TheoPoint.Point.X.ToString(numberCultureInfo), ENUM_FIELD_TYPES.NOM_X, 0);
				cmd.PutText(TheoPoint.Point.Y.ToString(numberCultureInfo), ENUM_FIELD_TYPES.NOM_Y, 0);
				cmd.PutText(TheoPoint.Point.Z.ToString(numberCultureInfo), ENUM_FIELD_TYPES.NOM_Z, 0);
			}
			else
			{
				cmd.PutText(TheoPoint.Vector.I.ToString(numberCultureInfo), ENUM_FIELD_TYPES.NOM_VECTOR_I, 0);
				cmd.PutText(TheoPoint.Vector.J.ToString(numberCultureInfo), ENUM_FIELD_TYPES.NOM_VECTOR_J, 0);
				cmd.PutText(TheoPoint.Vector.K.ToString(numberCultureInfo), ENUM_FIELD_TYPES.NOM_VECTOR_K, 0);
				cmd.PutText(TheoPoint.Point.X.ToString(numberCultureInfo), ENUM_FIELD_TYPES.NOM_PHI_ANGLE, 0);
				cmd.PutText(TheoPoint.Point.Y.ToString(numberCultureInfo), ENUM_FIELD_TYPES.NOM_THETA_ANGLE, 0);
				cmd.PutText(TheoPoint.Point.Z.ToString(numberCultureInfo), ENUM_FIELD_TYPES.NOM_RADIUS, 0);
			}

			// The measured point follows the same split, using the phi, theta and depth fields
			// when not Cartesian.
			if (CoordinateType == CoordinateTypeEnum.CARTESIAN)
			{
				cmd.PutText(MeasPoint.Vector.I.ToString(numberCultureInfo), ENUM_FIELD_TYPES.MEAS_VECTOR_I, 0);
				cmd.PutText(MeasPoint.Vector.J.ToString(numberCultureInfo), ENUM_FIELD_TYPES.MEAS_VECTOR_J, 0);
				cmd.PutText(MeasPoint.Vector.K.ToString(numberCultureInfo), ENUM_FIELD_TYPES.MEAS_VECTOR_K, 0);
				cmd.PutText(MeasPoint.Point.X.ToString(numberCultureInfo), ENUM_FIELD_TYPES.MFTP_X, 0);
				cmd.PutText(MeasPoint.Point.Y.ToString(numberCultureInfo), ENUM_FIELD_TYPES.MFTP_Y, 0);
				cmd.PutText(MeasPoint.Point.Z.ToString(numberCultureInfo), ENUM_FIELD_TYPES.MFTP_Z, 0);
			}
			else
			{
				cmd.PutText(MeasPoint.Vector.I.ToString(numberCultureInfo), ENUM_FIELD_TYPES.MEAS_VECTOR_I, 0);
				cmd.PutText(MeasPoint.Vector.J.ToString(numberCultureInfo), ENUM_FIELD_TYPES.MEAS_VECTOR_J, 0);
				cmd.PutText(MeasPoint.Vector.K.ToString(numberCultureInfo), ENUM_FIELD_TYPES.MEAS_VECTOR_K, 0);
				cmd.PutText(MeasPoint.Point.X.ToString(numberCultureInfo), ENUM_FIELD_TYPES.FETP_PHI, 0);
				cmd.PutText(MeasPoint.Point.Y.ToString(numberCultureInfo), ENUM_FIELD_TYPES.FETP_THETA, 0);
				cmd.PutText(MeasPoint.Point.Z.ToString(numberCultureInfo), ENUM_FIELD_TYPES.FETP_DEPTH, 0);
			}

			cmd.SetToggleString((int)InOutType, ENUM_FIELD_TYPES.IO, 0);
			// The toggle gets 2 when the theoretical values are user-defined, otherwise 1.
			cmd.SetToggleString((UserDefinedTheos) ? 2 : 1, ENUM_FIELD_TYPES.USE_FIT_OPTIMIZED_UNRESTRAINED_EDITING_THEORETICALS, 0);

			return true;
		}

		/// <summary>
		/// Returns null for a disabled feature when AddOnlyIfEnabled is set, or when Type matches
		/// none of the nine kinds. PartProgram is stored before the command is added and filled.
		/// The result of ToPcdmisCommand is ignored.
		/// </summary>
		public override Command CreateCommand(PartProgram partProgram)
		{
			if (Disabled && AddOnlyIfEnabled) return null;

			PartProgram = partProgram;
			Command PcdCmd = null;

			if (Type == ConstructedSlotTypeEnum.CONST_ROUND_SLOT)
			{
				PcdCmd = partProgram.Commands.Add(OBTYPE.ROUND_SLOT_CONST, true);
			}
			else if (Type == ConstructedSlotTypeEnum.CONST_BF_SLOT)
			{
				PcdCmd = partProgram.Commands.Add(OBTYPE.BESTFIT_SLOT_CONST, true);
			}
			else if (Type == ConstructedSlotTypeEnum.CONST_BFRE_SLOT)
			{
				PcdCmd = partProgram.Commands.Add(OBTYPE.BESTFIT_SLOT_RESTRAINED_CONST, true);
			}
			else if (Type == ConstructedSlotTypeEnum.CONST_PROJ_SLOT)
			{
				PcdCmd = partProgram.Commands.Add(OBTYPE.PROJ_SLOT_CONST, true);
			}
			else if (Type == ConstructedSlotTypeEnum.CONST_CAST_SLOT)
			{
				PcdCmd = partProgram.Commands.Add(OBTYPE.CAST_SLOT_CONST, true);
			}
			else if (Type == ConstructedSlotTypeEnum.CONST_BF_SQSLOT)
			{
				PcdCmd = partProgram.Commands.Add(OBTYPE.BESTFIT_SQUARE_SLOT_CONST, true);
			}
			else if (Type == ConstructedSlotTypeEnum.CONST_BFRE_SQSLOT)
			{
				PcdCmd = partProgram.Commands.Add(OBTYPE.BESTFIT_SQUARE_SLOT_RESTRAINED_CONST, true);
			}
			else if (Type == ConstructedSlotTypeEnum.CONST_PROJ_SQSLOT)
			{
				PcdCmd = partProgram.Commands.Add(OBTYPE.PROJ_SQUARE_SLOT_CONST, true);
			}
			else if (Type == ConstructedSlotTypeEnum.CONST_CAST_SQSLOT)
			{
				PcdCmd = partProgram.Commands.Add(OBTYPE.CAST_SQUARE_SLOT_CONST, true);
			}

			if (PcdCmd != null)
			{
				ToPcdmisCommand(ref PcdCmd);
			}

			return PcdCmd;
		}

		/// <summary>
		/// Stores the map on the feature before delegating, so it is already set when
		/// ToPcdmisCommand runs.
		/// </summary>
		public override Command CreateCommand(PartProgram _partProgram, Dictionary<string, Command> _pcDmisToCruiserIdsMap)
		{
			PcDmisToCruiserIdsMap = _pcDmisToCruiserIdsMap;
			return CreateCommand(_partProgram);
		}
	}
}
