/*
 * Mirrors a PC-DMIS adjust-filter command as a plain object. FromPcdmisCommand reads the command's
 * text and toggle fields into properties, ToPcdmisCommand writes them back, and CreateCommand adds
 * a new command to a part program and fills it through ToPcdmisCommand. The copy constructor,
 * which Clone uses, deep-copies the two vector points and both hit lists. CompareTo tests
 * field-by-field equality, and updateWithOffset shifts the two vector points. Numbers cross the
 * boundary as invariant-culture text, so the decimal separator does not depend on the machine's
 * locale.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using PcDmisDispatcher.Enum;
using PcDmisDispatcher.Features;
using PcDmisDispatcher.Interfaces;

namespace PcDmisDispatcher.ConstructedFeatures
{
	public class ConstructedAdjustFilter : ConstructedFeature
	{
		private string dimId = string.Empty;
		private AdjustFilterFeatureTypeEnum featureType = AdjustFilterFeatureTypeEnum.Cone;
		private AdjustFilterFilterTypeEnum filterType = AdjustFilterFilterTypeEnum.Radial;
		private double angle;
		private bool displayHits;
		private IVectorPoint theoPoint2;
		private IVectorPoint measPoint2;
		private List<IPoint> theoHits;
		private List<IPoint> measHits;
		/// <summary>
		/// Hit count taken from the command's feature object. The constructor argument sets it
		/// first, and FromPcdmisCommand then overwrites it. It is copied between instances but
		/// never written back to a command.
		/// </summary>
		private int numHits = 0;

		public string DimId { get => dimId; set => dimId = value; }
		public AdjustFilterFeatureTypeEnum FeatureType { get => featureType; set => featureType = value; }
		public AdjustFilterFilterTypeEnum FilterType { get => filterType; set => filterType = value; }
		public double Angle { get => angle; set => angle = value; }
		public bool DisplayHits { get => displayHits; set => displayHits = value; }
		public IVectorPoint TheoPoint2 { get => theoPoint2; set => theoPoint2 = value; }
		public IVectorPoint MeasPoint2 { get => measPoint2; set => measPoint2 = value; }
		public List<IPoint> TheoHits { get => theoHits; set => theoHits = value; }
		public List<IPoint> MeasHits { get => measHits; set => measHits = value; }

		/// <summary>
		/// Builds a new single-entry list on every read, so callers cannot change what later reads
		/// return.
		/// </summary>
		public override List<PCDLRN.OBTYPE> SupportedCommandTypes
		{
			get => new List<PCDLRN.OBTYPE>() { PCDLRN.OBTYPE.CMD_ADJUST_FILTER };
		}

		public ConstructedAdjustFilter()
			: base()
		{
			initialize();
		}

		/// <summary>
		/// initialize runs first so that TheoHits and MeasHits already exist when FromPcdmisCommand
		/// appends hits to them. The bool result of FromPcdmisCommand is ignored. With a command of
		/// another type the object keeps its defaults.
		/// </summary>
		public ConstructedAdjustFilter(PCDLRN.Command cmd, int number = 0)
			: base()
		{
			initialize(number);
			FromPcdmisCommand( cmd );
		}

		/// <summary>
		/// Deep copy. A null point in the source stays null here, because this constructor does not
		/// call initialize. The foreach loops cast each hit to Point, so the source lists are
		/// expected to hold Point instances.
		/// </summary>
		public ConstructedAdjustFilter( ConstructedAdjustFilter feature )
			: base(feature)
		{
			Angle = feature.Angle;
			DimId = feature.DimId;
			DisplayHits = feature.DisplayHits;
			FeatureType = feature.FeatureType;
			FilterType = feature.FilterType;
			numHits = feature.numHits;

			if (feature.TheoPoint2 != null)
				TheoPoint2 = (feature.TheoPoint2 as VectorPoint).Clone() as VectorPoint;

			if (feature.MeasPoint2 != null)
				MeasPoint2 = (feature.MeasPoint2 as VectorPoint).Clone() as VectorPoint;

			TheoHits = new List<IPoint>();
			MeasHits = new List<IPoint>();

			foreach (Point point in feature.TheoHits)
				TheoHits.Add(point.Clone() as Point);

			foreach (Point point in feature.MeasHits)
				MeasHits.Add(point.Clone() as Point);
		}

		/// <summary>
		/// Resets every field to its default. The two points start as empty VectorPoint objects
		/// rather than null, so if parsing fails, ToPcdmisCommand still writes their default
		/// coordinates.
		/// </summary>
		void initialize( int number = 0 )
		{
			dimId = string.Empty;
			featureType = AdjustFilterFeatureTypeEnum.Cone;
			filterType = AdjustFilterFilterTypeEnum.Radial;
			angle = 0.0;
			displayHits = false;
			theoPoint2 = new VectorPoint();
			measPoint2 = new VectorPoint();
			theoHits = new List<IPoint>();
			measHits = new List<IPoint>();
			numHits = number;
		}

		public override object Clone()
		{
			return new ConstructedAdjustFilter(this);
		}

		/// <summary>
		/// Only the two vector points move, and their vectors are left as they are. The hit lists
		/// are not shifted. Example: TheoPoint2 at (1, 2, 3) with offset (10, 0, -1) becomes (11,
		/// 2, 2).
		/// </summary>
		public override void updateWithOffset( double x, double y, double z )
		{
			if (TheoPoint2 != null)
			{
				TheoPoint2.Point.X += x;
				TheoPoint2.Point.Y += y;
				TheoPoint2.Point.Z += z;
			}

			if (MeasPoint2 != null)
			{
				MeasPoint2.Point.X += x;
				MeasPoint2.Point.Y += y;
				MeasPoint2.Point.Z += z;
			}
		}

		/// <summary>
		/// Returns 0 when everything matches and -1 otherwise, never 1. It therefore works as an
		/// equality test, not as an ordering.
		/// </summary>
		public override int CompareTo( object obj )
		{
			if (obj is ConstructedAdjustFilter)
			{
				if (base.CompareTo( (obj as ConstructedAdjustFilter) ) != 0)
					return -1;

				ConstructedAdjustFilter cmp = obj as ConstructedAdjustFilter;
				// The last argument is true, so the DimId comparison ignores case.
				if (string.Compare( this.DimId, cmp.DimId, true ) != 0)
					return -1;

				if (this.FeatureType != cmp.FeatureType)
					return -1;

				if (this.FilterType != cmp.FilterType)
					return -1;

				// Angles count as equal when they differ by no more than
				// ConstructedFeature.epsilon.
				if (Math.Abs(this.Angle - cmp.Angle) > ConstructedFeature.epsilon)
					return -1;

				if (this.DisplayHits != cmp.DisplayHits)
					return -1;

				// The point checks run only when this instance's point is non-null. A null point
				// here is not compared with the other instance's point.
				if (TheoPoint2 != null && (TheoPoint2 as VectorPoint).CompareTo( cmp.TheoPoint2 ) != 0)
					return -1;

				if (MeasPoint2 != null && (MeasPoint2 as VectorPoint).CompareTo( cmp.MeasPoint2 ) != 0)
					return -1;

				// Hit lists must have the same length and match pairwise in the same order.
				if (TheoHits.Count != cmp.TheoHits.Count)
					return -1;

				for (int i = 0; i < TheoHits.Count; i++)
				{
					if ((TheoHits[i] as Point).CompareTo( cmp.TheoHits[i] ) != 0)
						return -1;
				}

				if (MeasHits.Count != cmp.MeasHits.Count)
					return -1;

				for (int i = 0; i < MeasHits.Count; i++)
				{
					if ((MeasHits[i] as Point).CompareTo( cmp.MeasHits[i] ) != 0)
						return -1;
				}

				return 0;
			}

			return -1;
		}

		public override bool FromPcdmisCommand( PCDLRN.Command cmd )
		{
			// The type check comes first, and || short-circuits, so the base class never reads a
			// command of another type.
			if (cmd.Type != PCDLRN.OBTYPE.CMD_ADJUST_FILTER
				|| base.FromPcdmisCommand( cmd ) == false)
				return false;

			double x = 0, y = 0, z = 0, i = 0, j = 0, k = 0;

			DimId = cmd.GetText( PCDLRN.ENUM_FIELD_TYPES.CEL_IDF, 0 );
			FeatureType = (AdjustFilterFeatureTypeEnum)cmd.GetToggleValue( PCDLRN.ENUM_FIELD_TYPES.CEL_TP, 0 );
			FilterType = (AdjustFilterFilterTypeEnum)cmd.GetToggleValue( PCDLRN.ENUM_FIELD_TYPES.CEL_FO, 0 );
			// TryParse writes straight into the field. If the text does not parse, angle becomes
			// 0.
			double.TryParse( cmd.GetText( PCDLRN.ENUM_FIELD_TYPES.CEL_AN, 0 ), NumberStyles.Any, CultureInfo.InvariantCulture, out angle );
			// Only the toggle value 0x02 means true, and any other value reads as false.
			// ToPcdmisCommand writes 0x01 for false.
			DisplayHits = cmd.GetToggleValue( PCDLRN.ENUM_FIELD_TYPES.CEL_HIT, 0 ) == 0x02;

			// All six fields must parse. Because && short-circuits, one failure leaves TheoPoint2
			// as it was, which is the VectorPoint from initialize when this runs from the
			// constructor. The variables x to k are reused by the next block.
			if (double.TryParse( cmd.GetText( PCDLRN.ENUM_FIELD_TYPES.CEL_X2, 0 ), NumberStyles.Any, CultureInfo.InvariantCulture, out x )
				&& double.TryParse( cmd.GetText( PCDLRN.ENUM_FIELD_TYPES.CEL_Y2, 0 ), NumberStyles.Any, CultureInfo.InvariantCulture, out y )
				&& double.TryParse( cmd.GetText( PCDLRN.ENUM_FIELD_TYPES.CEL_Z2, 0 ), NumberStyles.Any, CultureInfo.InvariantCulture, out z )
				&& double.TryParse( cmd.GetText( PCDLRN.ENUM_FIELD_TYPES.CEL_I, 0 ), NumberStyles.Any, CultureInfo.InvariantCulture, out i )
				&& double.TryParse( cmd.GetText( PCDLRN.ENUM_FIELD_TYPES.CEL_J, 0 ), NumberStyles.Any, CultureInfo.InvariantCulture, out j )
				&& double.TryParse( cmd.GetText( PCDLRN.ENUM_FIELD_TYPES.CEL_K, 0 ), NumberStyles.Any, CultureInfo.InvariantCulture, out k ))
			{
				TheoPoint2 = new VectorPoint( x, y, z, i, j, k );
			}

			if (double.TryParse( cmd.GetText( PCDLRN.ENUM_FIELD_TYPES.CEL_X3, 0 ), NumberStyles.Any, CultureInfo.InvariantCulture, out x )
				&& double.TryParse( cmd.GetText( PCDLRN.ENUM_FIELD_TYPES.CEL_Y3, 0 ), NumberStyles.Any, CultureInfo.InvariantCulture, out y )
				&& double.TryParse( cmd.GetText( PCDLRN.ENUM_FIELD_TYPES.CEL_Z3, 0 ), NumberStyles.Any, CultureInfo.InvariantCulture, out z )
				&& double.TryParse( cmd.GetText( PCDLRN.ENUM_FIELD_TYPES.CEL_I2, 0 ), NumberStyles.Any, CultureInfo.InvariantCulture, out i )
				&& double.TryParse( cmd.GetText( PCDLRN.ENUM_FIELD_TYPES.CEL_J2, 0 ), NumberStyles.Any, CultureInfo.InvariantCulture, out j )
				&& double.TryParse( cmd.GetText( PCDLRN.ENUM_FIELD_TYPES.CEL_K2, 0 ), NumberStyles.Any, CultureInfo.InvariantCulture, out k ))
			{
				MeasPoint2 = new VectorPoint( x, y, z, i, j, k );
			}

			// The hit count comes from the command's feature object, not from the number of hits
			// this object already holds.
			numHits = (cmd.FeatureCommand as PCDLRN.FeatCmd).NumHits;

			// Hit indices start at 1. The XTH1 fields fill TheoHits and the XTH2 fields fill
			// MeasHits, with i, j and k reused here for the measured X, Y and Z. The loop stops at
			// the first hit with any field that does not parse, so both lists always grow
			// together. Hits are appended to whatever the lists already contain.
			for (int hitPlace= 1; hitPlace <= numHits; hitPlace++)
			{
				if (double.TryParse( cmd.GetText( PCDLRN.ENUM_FIELD_TYPES.CEL_XTH1, hitPlace ), NumberStyles.Any, CultureInfo.InvariantCulture, out x )
					&& double.TryParse( cmd.GetText( PCDLRN.ENUM_FIELD_TYPES.CEL_YTH1, hitPlace ), NumberStyles.Any, CultureInfo.InvariantCulture, out y )
					&& double.TryParse( cmd.GetText( PCDLRN.ENUM_FIELD_TYPES.CEL_ZTH1, hitPlace ), NumberStyles.Any, CultureInfo.InvariantCulture, out z )
					&& double.TryParse( cmd.GetText( PCDLRN.ENUM_FIELD_TYPES.CEL_XTH2, hitPlace ), NumberStyles.Any, CultureInfo.InvariantCulture, out i )
					&& double.TryParse( cmd.GetText( PCDLRN.ENUM_FIELD_TYPES.CEL_YTH2, hitPlace ), NumberStyles.Any, CultureInfo.InvariantCulture, out j )
					&& double.TryParse( cmd.GetText( PCDLRN.ENUM_FIELD_TYPES.CEL_ZTH2, hitPlace ), NumberStyles.Any, CultureInfo.InvariantCulture, out k ))
				{
					TheoHits.Add( new Point( x, y, z ) );
					MeasHits.Add( new Point( i, j, k ) );
				}
				else
				{
					break;
				}
			}

			return true;
		}

		/// <summary>
		/// Fails, writing nothing of its own, when the target is not an adjust-filter command or
		/// the base class refuses it. The fields are written to the same cells that
		/// FromPcdmisCommand reads.
		/// </summary>
		public override bool ToPcdmisCommand( ref PCDLRN.Command cmdPcdmis )
		{
			if (cmdPcdmis.Type != PCDLRN.OBTYPE.CMD_ADJUST_FILTER
				|| base.ToPcdmisCommand( ref cmdPcdmis ) == false)
				return false;

			cmdPcdmis.PutText( DimId, PCDLRN.ENUM_FIELD_TYPES.CEL_IDF, 0 );
			cmdPcdmis.SetToggleString( (int)FeatureType, PCDLRN.ENUM_FIELD_TYPES.CEL_TP, 0 );
			cmdPcdmis.SetToggleString( (int)FilterType, PCDLRN.ENUM_FIELD_TYPES.CEL_FO, 0 );
			cmdPcdmis.PutText( Angle.ToString( CultureInfo.InvariantCulture ), PCDLRN.ENUM_FIELD_TYPES.CEL_AN, 0 );
			// Maps true to 0x02 and false to 0x01, which matches the read side.
			cmdPcdmis.SetToggleString( DisplayHits == true ? 0x02 : 0x01, PCDLRN.ENUM_FIELD_TYPES.CEL_HIT, 0 );

			// A null point is skipped, so the command keeps whatever those cells already held.
			if (TheoPoint2 != null)
			{
				cmdPcdmis.PutText( TheoPoint2.Point.X.ToString( CultureInfo.InvariantCulture ), PCDLRN.ENUM_FIELD_TYPES.CEL_X2, 0 );
				cmdPcdmis.PutText( TheoPoint2.Point.Y.ToString( CultureInfo.InvariantCulture ), PCDLRN.ENUM_FIELD_TYPES.CEL_Y2, 0 );
				cmdPcdmis.PutText( TheoPoint2.Point.Z.ToString( CultureInfo.InvariantCulture ), PCDLRN.ENUM_FIELD_TYPES.CEL_Z2, 0 );
				cmdPcdmis.PutText( TheoPoint2.Vector.I.ToString( CultureInfo.InvariantCulture ), PCDLRN.ENUM_FIELD_TYPES.CEL_I, 0 );
				cmdPcdmis.PutText( TheoPoint2.Vector.J.ToString( CultureInfo.InvariantCulture ), PCDLRN.ENUM_FIELD_TYPES.CEL_J, 0 );
				cmdPcdmis.PutText( TheoPoint2.Vector.K.ToString( CultureInfo.InvariantCulture ), PCDLRN.ENUM_FIELD_TYPES.CEL_K, 0 );
			}

			if (MeasPoint2 != null)
			{
				cmdPcdmis.PutText( MeasPoint2.Point.X.ToString( CultureInfo.InvariantCulture ), PCDLRN.ENUM_FIELD_TYPES.CEL_X3, 0 );
				cmdPcdmis.PutText( MeasPoint2.Point.Y.ToString( CultureInfo.InvariantCulture ), PCDLRN.ENUM_FIELD_TYPES.CEL_Y3, 0 );
				cmdPcdmis.PutText( MeasPoint2.Point.Z.ToString( CultureInfo.InvariantCulture ), PCDLRN.ENUM_FIELD_TYPES.CEL_Z3, 0 );
				cmdPcdmis.PutText( MeasPoint2.Vector.I.ToString( CultureInfo.InvariantCulture ), PCDLRN.ENUM_FIELD_TYPES.CEL_I2, 0 );
				cmdPcdmis.PutText( MeasPoint2.Vector.J.ToString( CultureInfo.InvariantCulture ), PCDLRN.ENUM_FIELD_TYPES.CEL_J2, 0 );
				cmdPcdmis.PutText( MeasPoint2.Vector.K.ToString( CultureInfo.InvariantCulture ), PCDLRN.ENUM_FIELD_TYPES.CEL_K2, 0 );
			}

			// Hit lists are written with 1-based indices: TheoHits[0] goes to index 1. Each list
			// is written by its own count, so lists of different lengths are written as they are.
			for (int i = 0; i < TheoHits.Count; i++)
			{
				cmdPcdmis.PutText( TheoHits[i].X.ToString( CultureInfo.InvariantCulture ), PCDLRN.ENUM_FIELD_TYPES.CEL_XTH1, i+1 );
				cmdPcdmis.PutText( TheoHits[i].Y.ToString( CultureInfo.InvariantCulture ), PCDLRN.ENUM_FIELD_TYPES.CEL_YTH1, i + 1 );
				cmdPcdmis.PutText( TheoHits[i].Z.ToString( CultureInfo.InvariantCulture ), PCDLRN.ENUM_FIELD_TYPES.CEL_ZTH1, i + 1 );
			}

			for (int i = 0; i < MeasHits.Count; i++)
			{
				cmdPcdmis.PutText( MeasHits[i].X.ToString( CultureInfo.InvariantCulture ), PCDLRN.ENUM_FIELD_TYPES.CEL_XTH2, i + 1 );
				cmdPcdmis.PutText( MeasHits[i].Y.ToString( CultureInfo.InvariantCulture ), PCDLRN.ENUM_FIELD_TYPES.CEL_YTH2, i + 1 );
				cmdPcdmis.PutText( MeasHits[i].Z.ToString( CultureInfo.InvariantCulture ), PCDLRN.ENUM_FIELD_TYPES.CEL_ZTH2, i + 1 );
			}

			return true;
		}

		/// <summary>
		/// Returns null, without touching the part program, when the feature is disabled and
		/// AddOnlyIfEnabled is set. The result of ToPcdmisCommand is ignored, so the new command is
		/// returned even if filling it failed.
		/// </summary>
		public override PCDLRN.Command CreateCommand( PCDLRN.PartProgram partProgram )
		{
			if (Disabled && AddOnlyIfEnabled)
				return null;

			PartProgram = partProgram;

			PCDLRN.Command cmdPcdmis = partProgram.Commands.Add( PCDLRN.OBTYPE.CMD_ADJUST_FILTER, true );
			ToPcdmisCommand( ref cmdPcdmis );

			return cmdPcdmis;
		}

		/// <summary>
		/// Stores the ID map before delegating, so it is already set while the command is created
		/// and filled.
		/// </summary>
		public override PCDLRN.Command CreateCommand( PCDLRN.PartProgram _partProgram, Dictionary<string, PCDLRN.Command> _pcDmisToCruiserIdsMap )
		{
			PcDmisToCruiserIdsMap = _pcDmisToCruiserIdsMap;
			return CreateCommand( _partProgram );
		}
	}
}
