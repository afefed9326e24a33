namespace MoveSet.Models
{
    using CytaVik.Toolkit.Command.Alignments;
    using CytaVik.Toolkit.MathTools;

    /// <summary>The direction a move is transformed in.</summary>
    public enum TransformModeEnum
    {
        CadToPart,
        PartToCad,
    }

    /// <summary>
    /// Transforms a move's point through the alignment (CAD to part and back) or through a given transform
    /// (forward). The result is a new move of the same kind; without an alignment or transform it is a copy.
    /// </summary>
    public class MoveSetTransform
    {
        private readonly IAlignment alignment;
        private readonly ITransform forwardTransform;

        public MoveSetTransform(IAlignment alignment)
        {
            this.alignment = alignment;
        }

        public MoveSetTransform(ITransform transform)
        {
            this.forwardTransform = transform;
        }

        public Move transform(TransformModeEnum mode, Move move)
        {
            Point3 point = move.toPoint3();
            Point3 result = new Point3(point);
            if (alignment != null)
            {
                if (mode == TransformModeEnum.CadToPart)
                {
                    alignment.TransformCADToPart(Transform.TransformOptions.Location, point, ref result);
                }
                else
                {
                    alignment.TransformPartToCAD(Transform.TransformOptions.Location, point, ref result);
                }
            }
            return copy(move, result);
        }

        public Move transformForward(Transform.TransformOptions options, Move move)
        {
            Point3 point = move.toPoint3();
            Point3 result = point;
            if (forwardTransform != null)
            {
                forwardTransform.TransformPointForward(options, point, out result);
            }
            return copy(move, result);
        }

        private static Move copy(Move move, Point3 point)
        {
            return new Move(move.Type, point.X, point.Y, point.Z) { DisplayPrecision = move.DisplayPrecision, Selected = move.Selected };
        }
    }
}
