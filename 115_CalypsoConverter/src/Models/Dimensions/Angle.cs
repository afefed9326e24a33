/*
 * Models an angle between two reference features, or a projected angle of one feature against an
 * axis, and emits it as a legacy angle command. updateRelativeProperties settles the second
 * reference, the primary alignment and the TO/FROM and supplemental flags by computing the
 * geometric angle and comparing it with value. createDimensionDependencies then emits any
 * work-plane change; for two circles it swaps in origin-to-center lines and recomputes the flags.
 * Plane-cylinder pairs in modes Angle2 and Angle4 compare the cylinder axis with Z under a
 * level-only alignment on the plane. CommandsCreator.ActiveWorkPlane is shared state that
 * createDimensionDependencies reads and updates.
 */
using CalypsoConverter.Extensions;
using CalypsoConverter.Models.Features;
using CalypsoConverter.Services;
using PCDLRN;
using RalraNor.PcdmisAutomationHelper.ClassLibrary;
using System;
using System.Collections.Generic;
using Feature = CalypsoConverter.Models.Features.Feature;

namespace CalypsoConverter.Models.Dimensions
{
    public class Angle : Dimension, IPcdCommandGenerator
    {
        public DimensionToOrFromEnum ToOrFrom { get; set; }

        /// <summary>
        /// Projected angles are always 2D. An angle between features is 2D when the normalized
        /// cross product of both z vectors passes Util.IsVectorParallelToSysPlaneVector; otherwise
        /// it is 3D.
        /// </summary>
        public DimensionalTypeEnum DimensionalType
        {
            get
            {
                if (DimensionType == DimensionType.ProjectedAngle)
                    return DimensionalTypeEnum.TwoDimensional;

                if (DimensionType == DimensionType.AngleBetween)
                {
                    Vector vec = RefFeature1.Geo.vz.cross(RefFeature2.Geo.vz);
                    vec.Normalize();

                    if (Util.IsVectorParallelToSysPlaneVector(vec))
                        return DimensionalTypeEnum.TwoDimensional;
                }

                return DimensionalTypeEnum.ThreeDimensional;
            }
        }

        /// <summary>
        /// Set by the 2D and 3D parameter steps; when true it overrides the default rule in
        /// useSupplementalAngle.
        /// </summary>
        public bool SupplementalAngleForcedToTrue { get; set; }

        /// <summary>
        /// Without the forced flag, only a projected angle whose first reference is a plane uses
        /// the supplemental angle.
        /// </summary>
        public bool useSupplementalAngle()
        {
            return SupplementalAngleForcedToTrue ? true :
                   DimensionType == DimensionType.ProjectedAngle && RefFeature1.FeatureType == FeatureType.Plane;
        }

        /// <summary>
        /// Axis enum values 1 to 3 and 4 to 6 form two groups; this is true only when both axes
        /// fall in the same group, so any value outside 1 to 6 gives false.
        /// </summary>
        private bool spaceAxisHasSameSignWithSecondaryAxis()
        {
            int axis = (int)SpaceAxis;
            int axisSec = (int)SecondaryAxis;
            return (axis >= 1 && axis <= 3 &&
                    axisSec >= 1 && axisSec <= 3) ||
                   (axis >= 4 && axis <= 6 &&
                    axisSec >= 4 && axisSec <= 6);
        }

        /// <summary>
        /// Returns the axis perpendicular to both SpaceAxis and SecondaryAxis, with its sign set by
        /// whether the two share a group: an X axis with a Y axis gives PlusZ in the same group and
        /// MinusZ across groups. Parallel or unset axes give None.
        /// </summary>
        private CalypsoAxisType getWorkPlaneForProjectedAngle()
        {
            bool sameSign = spaceAxisHasSameSignWithSecondaryAxis();

            switch (SpaceAxis)
            {
                case CalypsoAxisType.PlusX:
                case CalypsoAxisType.MinusX:
                    if (SecondaryAxis == CalypsoAxisType.PlusY || SecondaryAxis == CalypsoAxisType.MinusY)
                        return sameSign ? CalypsoAxisType.PlusZ : CalypsoAxisType.MinusZ;
                    else if (SecondaryAxis == CalypsoAxisType.PlusZ || SecondaryAxis == CalypsoAxisType.MinusZ)
                        return sameSign ? CalypsoAxisType.MinusY : CalypsoAxisType.PlusY;
                    break;
                case CalypsoAxisType.PlusY:
                case CalypsoAxisType.MinusY:
                    if (SecondaryAxis == CalypsoAxisType.PlusZ || SecondaryAxis == CalypsoAxisType.MinusZ)
                        return sameSign ? CalypsoAxisType.PlusX : CalypsoAxisType.MinusX;
                    else if (SecondaryAxis == CalypsoAxisType.PlusX || SecondaryAxis == CalypsoAxisType.MinusX)
                        return sameSign ? CalypsoAxisType.MinusZ : CalypsoAxisType.PlusZ;
                    break;
                case CalypsoAxisType.PlusZ:
                case CalypsoAxisType.MinusZ:
                    if (SecondaryAxis == CalypsoAxisType.PlusX || SecondaryAxis == CalypsoAxisType.MinusX)
                        return sameSign ? CalypsoAxisType.PlusY : CalypsoAxisType.MinusY;
                    else if (SecondaryAxis == CalypsoAxisType.PlusY || SecondaryAxis == CalypsoAxisType.MinusY)
                        return sameSign ? CalypsoAxisType.MinusX : CalypsoAxisType.PlusX;
                    break;
            }

            return CalypsoAxisType.None;
        }

        /// <summary>
        /// Normal of the plane spanned by both reference z vectors.
        /// </summary>
        private Vector getWorkPlaneForAngleBetween()
        {
            Vector vec = RefFeature1.Geo.vz.cross(RefFeature2.Geo.vz);
            vec.Normalize();
            return vec;
        }

        /// <summary>
        /// Plane and rectangle-slot references are measured against SecondaryAxis; all other types
        /// are measured against SpaceAxis.
        /// </summary>
        private CalypsoAxisType getAxisForPojectedAngle()
        {
            return RefFeature1.FeatureType == FeatureType.Plane || RefFeature1.FeatureType == FeatureType.RectangleSlot ?
                   SecondaryAxis : SpaceAxis;
        }

        /// <summary>
        /// For projected angles the second reference becomes the name of the chosen axis, replacing
        /// any feature ID.
        /// </summary>
        private void updateReferenceFeature2ForAngle()
        {
            if (DimensionType != DimensionType.ProjectedAngle || RefFeature1 == null)
                return;

            CalypsoAxisType axis = getAxisForPojectedAngle();
            RefFeature2Id = Util.GetAxisName(axis);
        }

        /// <summary>
        /// Fills the primary datum's alignment only when a projected angle has none. It takes the
        /// first reference's recall coordinate system, or an empty string without one. PrimaryDatum
        /// must be non-null.
        /// </summary>
        private void updatePrimaryAlignment()
        {
            if (DimensionType != DimensionType.ProjectedAngle ||
               !string.IsNullOrEmpty(PrimaryDatum.AlignmentId))
                return;

            PrimaryDatum.AlignmentId = RefFeature1 == null ?
                                       string.Empty : RefFeature1.Geo.RecallCsy;
        }

        /// <summary>
        /// Applies one correction each way, so only inputs in [-360, 720) land in [0, 360). For
        /// example, -30 gives 330 and 450 gives 90.
        /// </summary>
        private double varifyAngle(double inAngle)
        {
            double a = inAngle;
            if (a >= 360)
                a -= 360;
            if (a < 0)
                a += 360;
            return a;
        }

        private Vector getProjectedVetor(Vector vec, CalypsoAxisType wkPlane)
        {
            Vector v2 = new Vector();
            switch (wkPlane)
            {
                case CalypsoAxisType.PlusX:
                    v2.I = vec.J;
                    v2.J = vec.K;
                    v2.K = vec.I;
                    break;
                case CalypsoAxisType.MinusX:
                    v2.I = -1 * vec.J;
                    v2.J = vec.K;
                    v2.K = -1 * vec.I;
                    break;
                case CalypsoAxisType.PlusY:
                    v2.I = -1 * vec.I;
                    v2.J = vec.K;
                    v2.K = vec.J;
                    break;
                case CalypsoAxisType.MinusY:
                    v2.I = vec.I;
                    v2.J = vec.K;
                    v2.K = -1 * vec.J;
                    break;
                case CalypsoAxisType.PlusZ:
                    v2.I = vec.I;
                    v2.J = vec.J;
                    v2.K = vec.K;
                    break;
                case CalypsoAxisType.MinusZ:
                    v2.I = vec.I;
                    v2.J = -1 * vec.J;
                    v2.K = -1 * vec.K;
                    break;
            }
            return v2;
        }

        /// <summary>
        /// Projects both vectors into the work plane and takes the difference of their polar angles
        /// in degrees. A plane reference is turned a quarter turn: +90 for the first, -90 for the
        /// second. On PlusZ, (1,0,0) to (0,1,0) gives 90, or 180 if the first is a plane.
        /// </summary>
        private double calculate2DAngle(Vector v1, Vector v2, FeatureType type1, FeatureType type2)
        {
            CalypsoAxisType wkPlane = DimensionType == DimensionType.ProjectedAngle ?
                                      getWorkPlaneForProjectedAngle() :
                                      Util.getWorkplaneFrom(getWorkPlaneForAngleBetween(), false);

            Vector pv1 = getProjectedVetor(v1, wkPlane);
            Vector pv2 = getProjectedVetor(v2, wkPlane);
            double rad1 = Math.Atan2(pv1.J, pv1.I);
            double deg1 = rad1 * 180 / Math.PI;
            double rad2 = Math.Atan2(pv2.J, pv2.I);
            double deg2 = rad2 * 180 / Math.PI;
            double angle = deg2 - deg1;

            if (type1 == FeatureType.Plane)
                angle += 90;

            if (type2 == FeatureType.Plane)
                angle -= 90;

            return varifyAngle(angle);
        }

        /// <summary>
        /// For projected angles the axis index is folded from 4..6 down to 1..3 and looked up in
        /// the axis-vector map. Otherwise, or when the map lacks it, the second reference's vector
        /// is used, or (0,0,1) when there is no second reference.
        /// </summary>
        private Vector getVectorOfRef2()
        {
            if (DimensionType == DimensionType.ProjectedAngle)
            {
                int axIndex = (int)getAxisForPojectedAngle();
                if (axIndex > 3)
                    axIndex -= 3;

                CalypsoAxisType axis = (CalypsoAxisType)axIndex;
                if (Util.calypsoAxisTypeVectorMap.ContainsKey(axis))
                    return Util.calypsoAxisTypeVectorMap[axis];
            }

            return RefFeature2 == null ? new Vector(0, 0, 1) : RefFeature2.getVectorForCalculatingAngle();
        }

        /// <summary>
        /// Picks TO/FROM and the supplemental flag by comparing the quadrant indexes of value and
        /// of the computed angle. Plane-cylinder pairs needing a level plane compare the cylinder
        /// axis with Z instead.
        /// </summary>
        private void setParameterssFor2DAngle()
        {
            ToOrFrom = DimensionToOrFromEnum.TO;
            SupplementalAngleForcedToTrue = false;
            Vector vec1 = RefFeature1.getVectorForCalculatingAngle();
            Vector vec2 = getVectorOfRef2();

            FeatureType refType1 = RefFeature1.FeatureType;
            // Projected angles compare against a bare axis, so the second type is None; for angles
            // between features RefFeature2 must be set.
            FeatureType refType2 = DimensionType == DimensionType.ProjectedAngle ? FeatureType.None : RefFeature2.FeatureType;

            bool shouldChangeSign = false;
            if (requiresLevelPlaneForAngleBetween())
            {
                Feature feture = RefFeature1.FeatureType == FeatureType.Cylinder ? RefFeature1 : RefFeature2;
                vec1 = feture.Geo.vz;
                vec2 = new Vector(0, 0, 1);
                refType1 = FeatureType.Cylinder;
                refType2 = FeatureType.None;
                // When the plane is first, vec1 comes from the second reference, so the
                // supplemental choice is inverted once more below.
                shouldChangeSign = RefFeature1.FeatureType == FeatureType.Plane;
            }

            double angle = calculate2DAngle(vec1, vec2, refType1, refType2);
            // Adding 2 keeps indexes non-negative for values down to -180: 0..90 maps to 2,
            // 90..180 to 3, and -90 up to 0 to 1 through truncation. Value 30 with angle 210 gives
            // 2 and 4, two quadrants apart, so only the supplemental flag is set.
            int q1 = (int)(value / 90 + 2);
            int q2 = (int)(angle / 90 + 2);
            if (Math.Abs(q1 - q2) == 2)
            {
                SupplementalAngleForcedToTrue = true;
            }
            else if (q1 != q2)
            {
                // Any other quadrant mismatch is measured FROM, and the pairs 0/1, 2/3 and 4/5
                // also take the supplement. Value 30 against angle 120 gives 2 and 3, so both are
                // set; 3 against 4 gives FROM only.
                ToOrFrom = DimensionToOrFromEnum.FROM;
                if ((q1 == 0 && q2 == 1) || (q1 == 1 && q2 == 0) ||
                    (q1 == 2 && q2 == 3) || (q1 == 3 && q2 == 2) ||
                    (q1 == 4 && q2 == 5) || (q1 == 5 && q2 == 4))
                {
                    SupplementalAngleForcedToTrue = true;
                }

                // Level-plane comparisons invert the choice, and a plane-first pair inverts it
                // again, so the two cancel when both hold.
                if (requiresLevelPlaneForAngleBetween())
                    SupplementalAngleForcedToTrue = !SupplementalAngleForcedToTrue;

                if (shouldChangeSign)
                    SupplementalAngleForcedToTrue = !SupplementalAngleForcedToTrue;
            }
        }

        /// <summary>
        /// True for the Starndard and Angle3 modes on a plane-cylinder pair, where the 3D angle
        /// becomes 90 minus the angle between the two vectors.
        /// </summary>
        private bool supplementaryAngleRequired()
        {
            return (AngleResultMode == AngleResultMode.Starndard ||
                    AngleResultMode == AngleResultMode.Angle3) &&
                   arePlaneCylinderReferenced();
        }

        /// <summary>
        /// Takes the unsigned angle from the dot product of the two z vectors. It then picks
        /// whichever of angle, 180+angle, 360-angle and 180-angle is closest to value, mapping them
        /// to TO, TO with supplement, FROM, and FROM with supplement. On a tie the earlier
        /// candidate is kept.
        /// </summary>
        private void setParameterssFor3DAngle()
        {
            Vector wpVec1 = RefFeature1.Geo.vz;
            Vector wpVec2 = RefFeature2.Geo.vz;

            if (requiresLevelPlaneForAngleBetween())
            {
                Feature feture = RefFeature1.FeatureType == FeatureType.Cylinder ? RefFeature1 : RefFeature2;
                wpVec1 = feture.Geo.vz;
                wpVec2 = new Vector(0, 0, 1);
            }

            if (requiresLevelPlaneForAngleBetween())
            {
                Feature feture = RefFeature1.FeatureType == FeatureType.Cylinder ? RefFeature1 : RefFeature2;
                wpVec1 = feture.Geo.vz;
                wpVec2 = new Vector(0, 0, 1);
            }

            // With angle 30 and value 150, 210 beats 30, 330 does not beat 210, and 150 matches
            // exactly, giving FROM with the supplemental flag.
            double dot = wpVec1.dot(wpVec2);
            double rad = Math.Acos(dot);
            double angle = rad * 180 / Math.PI;
            if (supplementaryAngleRequired())
                angle = 90 - angle;

            double anglePlus180 = 180 + angle;
            double anglePlus360 = 360 - angle;
            double anglePlus540 = 180 - angle;

            SupplementalAngleForcedToTrue = false;
            ToOrFrom = DimensionToOrFromEnum.TO;
            double aDiff = angle;
            if (Math.Abs(value - anglePlus180) < Math.Abs(value - aDiff))
            {
                aDiff = anglePlus180;
                SupplementalAngleForcedToTrue = true;
            }

            if (Math.Abs(value - anglePlus360) < Math.Abs(value - aDiff))
            {
                aDiff = anglePlus360;
                ToOrFrom = DimensionToOrFromEnum.FROM;
                SupplementalAngleForcedToTrue = false;
            }

            if (Math.Abs(value - anglePlus540) < Math.Abs(value - aDiff))
            {
                ToOrFrom = DimensionToOrFromEnum.FROM;
                SupplementalAngleForcedToTrue = true;
            }

            // A plane-first plane-cylinder pair swaps TO and FROM after the choice.
            if (arePlaneCylinderReferenced() && RefFeature1.FeatureType == FeatureType.Plane)
            {
                ToOrFrom = ToOrFrom == DimensionToOrFromEnum.FROM ?
                           DimensionToOrFromEnum.TO : DimensionToOrFromEnum.FROM;
            }
        }

        /// <summary>
        /// Level-plane pairs are renamed to the cylinder against ZAXIS before the 2D/3D split.
        /// Circle pairs get their 2D parameters later, in createDimensionDependencies, once they
        /// have been replaced by lines.
        /// </summary>
        private void resetParameterssForAngleBetween()
        {
            if (requiresLevelPlaneForAngleBetween())
            {
                Feature feture = RefFeature1.FeatureType == FeatureType.Cylinder ? RefFeature1 : RefFeature2;
                RefFeature1Id = feture.ID;
                RefFeature2Id = "ZAXIS";
            }

            if (DimensionalType == DimensionalTypeEnum.TwoDimensional)
            {
                if (!refsAreCircles())
                    setParameterssFor2DAngle();
            }
            else
            {
                setParameterssFor3DAngle();
            }
        }

        public override void updateRelativeProperties()
        {
            updateReferenceFeature2ForAngle();
            updatePrimaryAlignment();
            resetParameterssForAngleBetween();
        }

        public override bool isLegacy()
        {
            return true;
        }

        /// <summary>
        /// Converts the dimension's feature info and every non-null datum entry; DatumsFeatureInfo
        /// itself must be non-null for the loop.
        /// </summary>
        public override void toUnitInch()
        {
            if (DimensionFeatureInfo != null)
            {
                DimensionFeatureInfo.MMToInch();
            }

            DimensionFeatureInfo dimInfo;
            foreach (DimensionFeatureInfo info in DatumsFeatureInfo)
            {
                dimInfo = info;
                dimInfo?.MMToInch();
            }
        }

        public override bool needCreateDimensionDependencies()
        {
            return true;
        }

        private bool refsAreCircles()
        {
            return RefFeature1.FeatureType == FeatureType.Circle &&
                   RefFeature2 != null &&
                   RefFeature2.FeatureType == FeatureType.Circle;
        }

        /// <summary>
        /// Reuses features by name from measureRoutine, or creates them: an origin point of the
        /// active alignment and one line from it to each circle. It then makes the lines the
        /// references. Only newly created features are returned, in creation order; reference CIR1
        /// yields a line named Line_&lt;point&gt;_CIR1.
        /// </summary>
        private List<IPcdCommandGenerator> convertRefCirclesToConstructedLines(MeasureRoutine measureRoutine)
        {
            List<IPcdCommandGenerator> commands = new List<IPcdCommandGenerator>();
            string strPt = CommandsCreator.activeAln.ToFeatureId() + "_OrgPnt";
            Feature pt = CommandsCreator.GetFeature(strPt, measureRoutine);
            if (pt == null)
            {
                pt = CommandsCreator.CreateOriginFeatureInCoordinate(strPt, FeatureType.Point,
                                                                 CalypsoAxisType.PlusZ,
                                                                 RefFeature1.Geo.CoordinateType);
                commands.Add(pt);
            }

            string strLn1 = "Line_" + strPt + "_" + RefFeature1Id;
            Feature ln1 = CommandsCreator.GetFeature(strLn1, measureRoutine);
            Feature ln2;

            if (ln1 == null)
            {
                Geo geo = RefFeature1.Geo;
                // IDs containing '[' are passed by name to the string overload; other IDs use the
                // point and circle objects.
                ln1 = RefFeature1Id.Contains("[") ?
                      CommandsCreator.CreateConstructedLine(strLn1, strPt, RefFeature1Id,
                                                        geo.CoordinateType,
                                                        geo.RecallCsy, true) :
                      CommandsCreator.CreateConstructedLine(strLn1, pt, RefFeature1,
                                                        geo.CoordinateType,
                                                        geo.RecallCsy);
                // The line direction is the circle center read as a vector from the origin and
                // then normalized; it is set only on newly created lines.
                ln1.Geo.vx = new Vector(geo.Center.X, geo.Center.Y, geo.Center.Z);
                ln1.Geo.vx.Normalize();
                commands.Add(ln1);
            }

            string strLn2 = "Line_" + strPt + "_" + RefFeature2Id;
            ln2 = CommandsCreator.GetFeature(strLn2, measureRoutine);
            if (ln2 == null)
            {
                Geo geo = RefFeature2.Geo;
                ln2 = RefFeature2Id.Contains("[") ?
                      CommandsCreator.CreateConstructedLine(strLn2, strPt, RefFeature2Id,
                                                    geo.CoordinateType,
                                                    geo.RecallCsy, true) :
                      CommandsCreator.CreateConstructedLine(strLn2, pt, RefFeature2,
                                                    geo.CoordinateType,
                                                    geo.RecallCsy);
                ln2.Geo.vx = new Vector(geo.Center.X, geo.Center.Y, geo.Center.Z);
                ln2.Geo.vx.Normalize();
                commands.Add(ln2);
            }

            // From here on the angle is computed between the two lines instead of the circles.
            RefFeature1 = ln1;
            RefFeature2 = ln2;
            RefFeature1Id = strLn1;
            RefFeature2Id = strLn2;
            return commands;
        }

        /// <summary>
        /// Emits a WorkPlane command only when the needed plane differs from
        /// CommandsCreator.ActiveWorkPlane, and records it there so later dimensions do not repeat
        /// it.
        /// </summary>
        public override List<IPcdCommandGenerator> createDimensionDependencies(MeasureRoutine measureRoutine)
        {
            List<IPcdCommandGenerator> commands = new List<IPcdCommandGenerator>();
            if (DimensionType == DimensionType.ProjectedAngle)
            {
                CalypsoAxisType axis = getWorkPlaneForProjectedAngle();
                if (axis != CalypsoAxisType.None && CommandsCreator.ActiveWorkPlane != axis)
                {
                    CommandsCreator.ActiveWorkPlane = axis;
                    commands.Add(new WorkPlane() { Type = axis });
                }
            }
            else if (DimensionType == DimensionType.AngleBetween)
            {
                // Circles must become lines before setParameterssFor2DAngle, which needs the line
                // vectors; DimensionalType below is then evaluated on the lines.
                if (refsAreCircles())
                {
                    commands.AddRange(convertRefCirclesToConstructedLines(measureRoutine));
                    setParameterssFor2DAngle();
                }

                if (DimensionalType == DimensionalTypeEnum.TwoDimensional)
                {
                    CalypsoAxisType axis = Util.getWorkplaneFrom(getWorkPlaneForAngleBetween(), false);
                    if (axis != CalypsoAxisType.None && CommandsCreator.ActiveWorkPlane != axis)
                    {
                        CommandsCreator.ActiveWorkPlane = axis;
                        commands.Add(new WorkPlane() { Type = axis });
                    }
                }
            }
            return commands;
        }

        /// <summary>
        /// Only angles between features in mode Angle2 or Angle4 with one plane and one cylinder
        /// need a level alignment on the plane.
        /// </summary>
        public bool requiresLevelPlaneForAngleBetween()
        {
            if (DimensionType != DimensionType.AngleBetween)
                return false;

            if (AngleResultMode != AngleResultMode.Angle2 &&
                AngleResultMode != AngleResultMode.Angle4)
                return false;

            return arePlaneCylinderReferenced();
        }

        private bool arePlaneCylinderReferenced()
        {
            return (RefFeature1.FeatureType == FeatureType.Plane &&
                    RefFeature2.FeatureType == FeatureType.Cylinder) ||
                   (RefFeature2.FeatureType == FeatureType.Plane &&
                    RefFeature1.FeatureType == FeatureType.Cylinder);
        }

        public override bool needsNewAlnCreatedWithDatums()
        {
            return requiresLevelPlaneForAngleBetween();
        }

        /// <summary>
        /// For angles between features the ID joins the plane's recall coordinate system and the
        /// plane ID with '_', so CSY1 and PLN1 give CSY1_PLN1; otherwise it is ID plus "_Aln". If
        /// neither reference is a plane, the second reference is used.
        /// </summary>
        public override string getAlignmentIdCreatedWithDatums()
        {
            if (DimensionType == DimensionType.AngleBetween)
            {
                Feature feture = RefFeature1.FeatureType == FeatureType.Plane ? RefFeature1 : RefFeature2;
                return feture.Geo.RecallCsy + "_" + feture.ID;
            }

            return ID + "_Aln";
        }

        /// <summary>
        /// Builds a level-only alignment on the plane reference, based on its recall coordinate
        /// system, with the same fallback to the second reference.
        /// </summary>
        public override FeatureAlignment createAlignmentWithDatums(string id)
        {
            Feature feture = RefFeature1.FeatureType == FeatureType.Plane ? RefFeature1 : RefFeature2;
            return new FeatureAlignment()
            {
                ID = id,
                RefSys = feture.Geo.RecallCsy,
                AlnFeatures = new List<Feature>() { feture },
                LevelOnly = true
            };
        }

        /// <summary>
        /// Tolerances are adjusted against the program before the legacy angle command is built.
        /// </summary>
        RalraNor.PcdmisAutomationHelper.ClassLibrary.Element IPcdCommandGenerator.CreateElement(PartProgram prg)
        {
            adjustTolerances(prg);
            return PcDmisCommands.CreateLegacyAngle(this);
        }
    }
}
