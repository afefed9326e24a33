/*
 * Copies blade points, sections and section lists into the other frame. The section and list
 * overloads build new containers and call the point overload for each point, which moves the
 * position with rotation and translation and the surface vector with rotation only; the code
 * writes only to the copies.
 */
namespace CytaVik.CustomCommands.Blade
{
    using CytaVik.Toolkit.Command.Alignments;
    using CytaVik.Toolkit.MathTools;
    using static CytaVik.Toolkit.MathTools.Transform;

    /// <summary>
    /// Moves section points between the part program's frame (local) and the CAD model's frame (machine, where the
    /// CAD is cut) with the alignment's CAD-to-part transform; without an alignment both frames are the same.
    /// </summary>
    public class BladeTransform
    {
        private readonly ITransform m_CadToPart;

        public BladeTransform(IAlignment alignment)
        {
            m_CadToPart = alignment != null ? new Transform(alignment.CADToPart.Data) : new Transform();
        }

        public BladeSectionPoint DoTransform(TransformDirectionEnum direction, BladeSectionPoint point)
        {
            Point3 position = point.Center;
            Point3 vector = point.Vector;
            // Local to machine runs the CAD-to-part transform forward; any other direction value
            // runs it back. Position and vector start as the point's own values because the back
            // calls take them by ref.
            if (direction == TransformDirectionEnum.FROM_LOCAL_TO_MACHINE)
            {
                m_CadToPart.TransformPointForward(TransformOptions.TransformationOptionTranslationAndRotation, point.Center, out position);
                m_CadToPart.TransformPointForward(TransformOptions.TransformationOptionRotationOnly, point.Vector, out vector);
            }
            else
            {
                m_CadToPart.TransformPointBack(TransformOptions.TransformationOptionTranslationAndRotation, point.Center, ref position);
                m_CadToPart.TransformPointBack(TransformOptions.TransformationOptionRotationOnly, point.Vector, ref vector);
            }
            // The copy keeps tolerances, mark and point type, and since MemberwiseClone copies the
            // event field it also keeps the original's PropertyChanged handlers, which the
            // assignments below raise whenever a value changes.
            var moved = (BladeSectionPoint)point.Clone();
            moved.X = position.X; moved.Y = position.Y; moved.Z = position.Z;
            moved.I = vector.X; moved.J = vector.Y; moved.K = vector.Z;
            return moved;
        }

        /// <summary>A copy of the section with every point (and recorded nose and tail point) moved.</summary>
        public BladeSection DoTransform(TransformDirectionEnum direction, BladeSection section)
        {
            // A fresh points list replaces the clone's, so the original section's list is not
            // shared or altered; recorded nose and tail points that are null stay null.
            var moved = (BladeSection)section.Clone();
            var points = new BladeSectionPoints();
            foreach (var point in section.Points) points.Add(DoTransform(direction, point));
            moved.Points = points;
            moved.RecordedNosePoint1 = section.RecordedNosePoint1 != null ? DoTransform(direction, section.RecordedNosePoint1) : null;
            moved.RecordedNosePoint2 = section.RecordedNosePoint2 != null ? DoTransform(direction, section.RecordedNosePoint2) : null;
            moved.RecordedTailPoint1 = section.RecordedTailPoint1 != null ? DoTransform(direction, section.RecordedTailPoint1) : null;
            moved.RecordedTailPoint2 = section.RecordedTailPoint2 != null ? DoTransform(direction, section.RecordedTailPoint2) : null;
            return moved;
        }

        public BladeSections DoTransform(TransformDirectionEnum direction, BladeSections sections)
        {
            var moved = new BladeSections();
            foreach (var section in sections) moved.Add(DoTransform(direction, section));
            return moved;
        }
    }
}
