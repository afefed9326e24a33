/*
 * Maps points and vectors between machine, part and CAD coordinates through an alignment. For null
 * input both methods return null. When no alignment was given, they return a clone of the input,
 * so the caller gets a separate object. Otherwise the alignment's transform for the chosen mode
 * fills the result.
 */
using CytaVik.Toolkit.Command.Alignments;
using CytaVik.Toolkit.Common;
using CytaVik.Toolkit.MathTools;
using static CytaVik.Toolkit.MathTools.Transform;

namespace RoughnessScan.Models
{
	public class RoughnessTransform
	{
		private readonly IAlignment alignment;

		public RoughnessTransform(IAlignment alignment)
		{
			this.alignment = alignment;
		}

		/// <summary>
		/// Passes the point option to the alignment transform. An unlisted mode returns the input
		/// instance itself, not a copy.
		/// </summary>
		public Point3 transformPoint(TransformModeEnum mode, Point3 point)
		{
			if (point == null)
			{
				return null;
			}

			if (alignment == null)
			{
				return (Point3)point.Clone();
			}

			Point3 result;
			switch (mode)
			{
				case TransformModeEnum.MachineToPart:
					alignment.TransformMachineToPart(TransformOptions.Point, point, out result);
					break;
				case TransformModeEnum.PartToMachine:
					alignment.TransformPartToMachine(TransformOptions.Point, point, out result);
					break;
				case TransformModeEnum.CadToPart:
					alignment.TransformCADToPart(TransformOptions.Point, point, out result);
					break;
				case TransformModeEnum.PartToCad:
					alignment.TransformPartToCAD(TransformOptions.Point, point, out result);
					break;
				default:
					result = point;
					break;
			}

			return result;
		}

		/// <summary>
		/// Same dispatch as transformPoint, but with the vector option, for directions such as
		/// normals.
		/// </summary>
		public Point3 transformVector(TransformModeEnum mode, Point3 vector)
		{
			if (vector == null)
			{
				return null;
			}

			if (alignment == null)
			{
				return (Point3)vector.Clone();
			}

			Point3 result;
			switch (mode)
			{
				case TransformModeEnum.MachineToPart:
					alignment.TransformMachineToPart(TransformOptions.Vector, vector, out result);
					break;
				case TransformModeEnum.PartToMachine:
					alignment.TransformPartToMachine(TransformOptions.Vector, vector, out result);
					break;
				case TransformModeEnum.CadToPart:
					alignment.TransformCADToPart(TransformOptions.Vector, vector, out result);
					break;
				case TransformModeEnum.PartToCad:
					alignment.TransformPartToCAD(TransformOptions.Vector, vector, out result);
					break;
				default:
					result = vector;
					break;
			}

			return result;
		}
	}
}
