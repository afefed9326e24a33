/*
 * Wraps a sphere construction from a PC-DMIS part program: it reads the sphere kind, diameters and
 * IO toggle from a command, compares and copies them, and writes them into a newly added command.
 * The read and write paths use the base class for shared fields, and the type-specific fields are
 * added afterwards. The object type picks both the sphere kind and, for best-fit and cast kinds,
 * the construction method. Numbers are parsed and written as invariant-culture text.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using PCDLRN;
using PcDmisDispatcher.Enum;
using PcDmisDispatcher.Features;
using PcDmisDispatcher.ConstructedMethods;

namespace PcDmisDispatcher.ConstructedFeatures
{

	public class ConstructedSphere : ConstructedFeature
	{
		/// <summary>
		/// Theoretical and measured diameters, stored in the DIAMETER and FETP_DIAMETER fields; 0.0
		/// until set or parsed.
		/// </summary>
		private double theoDiameter;
		private double measDiameter;
		/// <summary>
		/// Without a parsed command, CreateCommand adds a restrained best-fit sphere.
		/// </summary>
		private ConstructedSphereTypeEnum type = ConstructedSphereTypeEnum.CONST_BFRE_SPHERE;
		private InOutTypeEnum inOutType = InOutTypeEnum.OUT;

		public ConstructedSphereTypeEnum Type
		{
			get { return type; }
			set { type = value; }
		}
    
		public double TheoDiameter
		{
			get { return theoDiameter; }
			set { theoDiameter = value; }
		}

		public double MeasDiameter
		{
			get { return measDiameter; }
			set { measDiameter = value; }
		}

		public InOutTypeEnum InOutType
		{
			get { return inOutType; }
			set { inOutType = value; }
		}

		/// <summary>
		/// Builds a new list on each read; ToPcdmisCommand rejects commands not listed, and the
		/// five entries match the branches below.
		/// </summary>
		public override List<OBTYPE> SupportedCommandTypes
		{
			get
			{
				return new List<OBTYPE> {
					OBTYPE.BESTFIT_RESTRAINED_SPHERE_CONST,
					OBTYPE.BESTFIT_SPHERE_CONST,
					OBTYPE.PROJ_SPHERE_CONST,
					OBTYPE.REVERSE_SPHERE_CONST,
					OBTYPE.CAST_SPHERE_CONST
				};
			}
		}

		public ConstructedSphere()
		{
			theoDiameter = 0.0;
			measDiameter = 0.0;
			inOutType = InOutTypeEnum.OUT;
		}

		/// <summary>
		/// The result of FromPcdmisCommand is ignored, so an unsupported command leaves zero
		/// diameters and OUT.
		/// </summary>
		public ConstructedSphere(Command cmd)
		{
			theoDiameter = 0.0;
			measDiameter = 0.0;
			inOutType = InOutTypeEnum.OUT;
			
			FromPcdmisCommand(cmd);
		}

		/// <summary>
		/// Copies base state and then the sphere's kind, IO setting and both diameters.
		/// </summary>
		public ConstructedSphere(ConstructedSphere feature) : base(feature)
		{
			Type = feature.Type;
			InOutType = feature.InOutType;
			
			MeasDiameter = feature.MeasDiameter;
			TheoDiameter = feature.TheoDiameter;
		}

		public override object Clone()
		{
			return new ConstructedSphere(this);
		}

		/// <summary>
		/// Returns 0 only when base fields, kind and IO match and both diameters agree within
		/// epsilon; any difference gives -1, never a positive value.
		/// </summary>
		public override int CompareTo(object obj)
		{
			if (obj is ConstructedSphere)
			{
				if (base.CompareTo(obj) != 0)
					return -1;

				ConstructedSphere right = obj as ConstructedSphere;

				if (Type != right.Type ||
					Math.Abs(TheoDiameter - right.TheoDiameter) > epsilon ||
					Math.Abs(MeasDiameter - right.MeasDiameter) > epsilon ||
					InOutType != right.InOutType)
					return -1;

				return 0;
			}
			else
				return -1;
		}

		/// <summary>
		/// Returns false without changing state for an unsupported type. Restrained and plain
		/// best-fit both use CylinderConeSphereBestFitMethod.
		/// </summary>
		public override bool FromPcdmisCommand(Command cmd)
		{
			if ((OBTYPE)cmd.Type == OBTYPE.BESTFIT_RESTRAINED_SPHERE_CONST)
			{
				Type = ConstructedSphereTypeEnum.CONST_BFRE_SPHERE;
				ConstructedMethod = new CylinderConeSphereBestFitMethod();
			}
			else if ((OBTYPE)cmd.Type == OBTYPE.BESTFIT_SPHERE_CONST)
			{
				Type = ConstructedSphereTypeEnum.CONST_BF_SPHERE;
				ConstructedMethod = new CylinderConeSphereBestFitMethod();
			}
			else if ((OBTYPE)cmd.Type == OBTYPE.PROJ_SPHERE_CONST)
			{
				// Projected and reverse kinds set no ConstructedMethod, so any earlier method is
				// kept.
				Type = ConstructedSphereTypeEnum.CONST_PROJ_SPHERE;
			}
			else if ((OBTYPE)cmd.Type == OBTYPE.REVERSE_SPHERE_CONST)
			{
				Type = ConstructedSphereTypeEnum.CONST_REV_SPHERE;
			}
			else if ((OBTYPE)cmd.Type == OBTYPE.CAST_SPHERE_CONST)
			{
				Type = ConstructedSphereTypeEnum.CONST_CAST_SPHERE;
				ConstructedMethod = new CastMethod();
			}
			else
			{
				return false;
			}

			if (!base.FromPcdmisCommand(cmd))
				return false;

			var NumberCultureInfo = CultureInfo.InvariantCulture;

			// A failed parse writes 0.0 into the diameter.
			double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.DIAMETER, 0), NumberStyles.Float, NumberCultureInfo, out theoDiameter);
			double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.FETP_DIAMETER, 0), NumberStyles.Float, NumberCultureInfo, out measDiameter);

			InOutType = (InOutTypeEnum)cmd.get_GetToggleValue(ENUM_FIELD_TYPES.IO, 0);

			return true;
		}

		/// <summary>
		/// Unlike the slot, the shared fields come from base.ToPcdmisCommand, and a failure there
		/// stops the write before any sphere field is set.
		/// </summary>
		public override bool ToPcdmisCommand(ref PCDLRN.Command cmdPcdmis)
		{
			if (!SupportedCommandTypes.Contains(cmdPcdmis.Type))
				return false;

			if (!base.ToPcdmisCommand(ref cmdPcdmis))
				return false;
			
			cmdPcdmis.PutText(TheoDiameter.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.DIAMETER, 0);
			cmdPcdmis.PutText(MeasDiameter.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.FETP_DIAMETER, 0);

			cmdPcdmis.SetToggleString((int)InOutType, ENUM_FIELD_TYPES.IO, 0);
			// The toggle gets 2 for user-defined theoretical values, otherwise 1.
			cmdPcdmis.SetToggleString((UserDefinedTheos) ? 2 : 1, ENUM_FIELD_TYPES.USE_FIT_OPTIMIZED_UNRESTRAINED_EDITING_THEORETICALS, 0);
									
			return true;
		}

		/// <summary>
		/// Returns null when the feature is disabled and AddOnlyIfEnabled is set, or when Type
		/// matches no branch. The result of ToPcdmisCommand is not checked.
		/// </summary>
		public override Command CreateCommand(PartProgram partProgram)
		{
			if (Disabled && AddOnlyIfEnabled) return null;

			PartProgram = partProgram;
			Command PcdCmd = null;

			if (Type == ConstructedSphereTypeEnum.CONST_BFRE_SPHERE)
			{
				PcdCmd = partProgram.Commands.Add(OBTYPE.BESTFIT_RESTRAINED_SPHERE_CONST, true);
			}
			else if (Type == ConstructedSphereTypeEnum.CONST_BF_SPHERE)
			{
				PcdCmd = partProgram.Commands.Add(OBTYPE.BESTFIT_SPHERE_CONST, true);
			}
			else if (Type == ConstructedSphereTypeEnum.CONST_PROJ_SPHERE)
			{
				PcdCmd = partProgram.Commands.Add(OBTYPE.PROJ_SPHERE_CONST, true);
			}
			else if (Type == ConstructedSphereTypeEnum.CONST_REV_SPHERE)
			{
				PcdCmd = partProgram.Commands.Add(OBTYPE.REVERSE_SPHERE_CONST, true);
			}
			else if (Type == ConstructedSphereTypeEnum.CONST_CAST_SPHERE)
			{
				PcdCmd = partProgram.Commands.Add(OBTYPE.CAST_SPHERE_CONST, true);
			}

			if (PcdCmd != null)
			{
				ToPcdmisCommand(ref PcdCmd);
			}

			return PcdCmd;
		}

		/// <summary>
		/// Stores the map before delegating, so it is set when the command is filled.
		/// </summary>
		public override Command CreateCommand(PartProgram _partProgram, Dictionary<string, Command> _pcDmisToCruiserIdsMap)
		{
			PcDmisToCruiserIdsMap = _pcDmisToCruiserIdsMap;
			return CreateCommand(_partProgram);
		}
	}
}
