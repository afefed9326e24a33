/*
 * Holds one alignment read from the source routine: the features that fix spatial rotation, planar
 * rotation and each origin axis, plus nominal offsets, follow-up transformations and optional
 * best-fit settings. CreateElement chooses an alignment command from cstype and the best-fit
 * element count, then hands the whole object to PcDmisCommands. Transformation turns rotations
 * given as geometry (toward an origin line or toward a distance) into angle expression strings.
 * toUnitInch rescales lengths in place. The copy constructor shares the Transformations list, so
 * converting a copy also converts the source's transformations. The BestFit classes copy deeply
 * through their copy constructors.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using PCDLRN;
using RalraNor.PcdmisAutomationHelper.ClassLibrary;
using CalypsoConverter.Models.Features;
using CalypsoConverter.Services;
using CalypsoConverter.Models.InspectionPlan;
using CalypsoConverter.Validators;
using CalypsoConverter.Extensions;
using Feature = CalypsoConverter.Models.Features.Feature;

namespace CalypsoConverter.Models
{
    public class CoordinateSystem:IPcdCommandGenerator
    {
        public string ID { get; set; }
        public string CsysType { get; set; } //coordinate system type
        public string refsys { get; set; }

        public string spatial_rotation_feature { get; set; }
        
        /// <summary>
        /// Selects which pair of origin features getAlnOrigFeatInSpatialAxis compares; None makes
        /// that method return empty at once.
        /// </summary>
        public CalypsoAxisType spatial_axis { get; set; }
        public string planar_rotation_feature { get; set; }
        
        /// <summary>
        /// Set by handlePlanarRotationFeatureForRotateToDistanceCSys to the origin feature followed
        /// by the former single rotation feature, replacing planar_rotation_feature.
        /// </summary>
        public List<string> planar_rotation_features { get; set; }

        public CalypsoAxisType planar_axis { get; set; }
        
        public string x_origin_feature { get; set; }
        public string y_origin_feature { get; set; }
        public string z_origin_feature { get; set; }

        /// <summary>
        /// Decides which alignment command CreateElement emits.
        /// </summary>
        public CoordinateSystemType cstype { get; set; }

        public double x_nominal { get; set; }
        public double y_nominal { get; set; }
        public double z_nominal { get; set; }
        public Vector vx_nominal { get; set; }
        public Vector vy_nominal { get; set; }
        /// <summary>
        /// The default constructor sets only vz_nominal to (0,0,1); vx_nominal and vy_nominal stay
        /// null unless assigned.
        /// </summary>
        public Vector vz_nominal { get; set; }

        /// <summary>
        /// May be null; every method here that reads it checks for null first.
        /// </summary>
        public List<Transformation> Transformations { get; set; }

        public bool Created { get; set; }

        public List<Feature> PlaneDatumFeatures { get; set; }

        /// <summary>
        /// Must be non-null whenever cstype is RPS, because CreateElement reads its element count
        /// before anything else.
        /// </summary>
        public BestFit BestFits { get; set; }

        /// <summary>
        /// True when at least one transformation rotates to a distance or to an origin line; a null
        /// list gives false.
        /// </summary>
        public bool ContainsSpecialRotationTrans()
        {
            if (Transformations != null)
            {
                // List.Find returns null when nothing matches, so the two searches cover the two
                // special types in turn.
                if (Transformations.Find((Transformation t) => { return t.Type == TransformationType.RotateToDistance; }) != null)
                    return true;
                else if (Transformations.Find((Transformation t) => { return t.Type == TransformationType.RotateToOriginLine; }) != null)
                    return true;
                else return false;
            }
            else
                return false;
        }

        /// <summary>
        /// Returns the origin feature only when one feature, compared case-insensitively, sets both
        /// origin axes that lie in the plane normal to the spatial axis. Example: spatial_axis
        /// PlusZ, x_origin_feature "Circle1" and y_origin_feature "circle1" give "Circle1"; if
        /// y_origin_feature is "Slot2", the result is empty.
        /// </summary>
        public String getAlnOrigFeatInSpatialAxis()
        {
            if (spatial_axis == CalypsoAxisType.None)
                return string.Empty;

            string origFeat = string.Empty;
            switch(spatial_axis)
            { 
                case CalypsoAxisType.PlusZ:
                case CalypsoAxisType.MinusZ:
                    // The empty check comes first, so two null or empty names never count as a
                    // match.
                    if (!string.IsNullOrEmpty(x_origin_feature) && string.Compare(x_origin_feature, y_origin_feature, true) == 0)
                        origFeat = x_origin_feature;
                   break;
                case CalypsoAxisType.PlusX:
                case CalypsoAxisType.MinusX:
                    if (!string.IsNullOrEmpty(y_origin_feature) && string.Compare(y_origin_feature, z_origin_feature, true) == 0)
                        origFeat = y_origin_feature;
                    break;
                case CalypsoAxisType.PlusY:
                case CalypsoAxisType.MinusY:
                    if (!string.IsNullOrEmpty(z_origin_feature) && string.Compare(z_origin_feature, x_origin_feature, true) == 0)
                        origFeat = z_origin_feature;
                    break;
            }
            return origFeat;
        }
        /// <summary>
        /// For aln that using "Rotate to distance", the planar rotation feature may be set wrongly even when the axis is set to "none"
        /// then we need remove it or turn to use the rotate target axis
        /// </summary>
        /// <param name="originFeature"></param>
        /// <param name="measureRoutine"></param>
        public  void handlePlanarRotationFeatureForRotateToDistanceCSys(string originFeature,MeasureRoutine  measureRoutine)
        {
            // Keeps the rotation feature's name because the field is cleared before the method
            // returns.
            string roateFeat = planar_rotation_feature;
            // Without an origin feature, nothing can be paired with the rotation feature.
            if (string.IsNullOrEmpty(originFeature))
            {
                planar_rotation_feature = string.Empty;
            }
            else if (Util.is2DFeatueById(roateFeat, measureRoutine))
                planar_rotation_features = new List<string>() { originFeature, roateFeat };
            // This line runs on every path, so afterwards only planar_rotation_features can still
            // carry the rotation feature.
            planar_rotation_feature = string.Empty;
        }
        public CoordinateSystem()
        {
            vz_nominal = new Vector(0, 0, 1);
        }
        /// <summary>
        /// Copies field by field. The vectors, planar_rotation_features and Transformations become
        /// references shared with sys, and Created and PlaneDatumFeatures keep their defaults.
        /// </summary>
        public CoordinateSystem(CoordinateSystem sys)
        {
            this.ID = sys.ID;
            this.CsysType = sys.CsysType;
            this.refsys = sys.refsys;

            this.spatial_rotation_feature = sys.spatial_rotation_feature;
            this.spatial_axis = sys.spatial_axis;
            this.planar_rotation_feature = sys.planar_rotation_feature;
            this.planar_axis = sys.planar_axis;
            this.x_origin_feature = sys.x_origin_feature;
            this.y_origin_feature = sys.y_origin_feature;
            this.z_origin_feature = sys.z_origin_feature;

            this.cstype = sys.cstype;
            this.x_nominal = sys.x_nominal;
            this.y_nominal = sys.y_nominal;
            this.z_nominal = sys.z_nominal;

            this.vx_nominal = sys.vx_nominal;
            this.vy_nominal = sys.vy_nominal;
            this.vz_nominal = sys.vz_nominal;

            this.planar_rotation_features = sys.planar_rotation_features;
            this.Transformations = sys.Transformations;
            // BestFits is copied deeply, so changing the copy's best-fit settings leaves sys
            // unchanged; a null BestFits stays null.
            if(sys.BestFits!=null)
                this.BestFits = new BestFit(sys.BestFits);
        }

        /// <summary>
        /// Picks one of three alignment commands. Example: RPS with a best-fit count of 6 gives an
        /// iterative alignment, RPS with 5 gives a best-fit alignment, FIT3D always gives a
        /// best-fit alignment, and any other type gives a plain alignment.
        /// </summary>
        public RalraNor.PcdmisAutomationHelper.ClassLibrary.Element CreateElement(PartProgram prg)
        {
            // Processes pending Windows Forms messages before the command is built.
            System.Windows.Forms.Application.DoEvents();
            if (cstype == CoordinateSystemType.RPS && BestFits.BestFitElements.Count > 5)
                return PcDmisCommands.createIterativeAlignment(this.ID, prg, this);
            if (cstype == CoordinateSystemType.FIT3D || cstype == CoordinateSystemType.RPS)
                return PcDmisCommands.createBestFitAlignment(this.ID, prg, this, true);
            return PcDmisCommands.createAlignment(this.ID, prg, this);
        }

        /// <summary>
        /// Converts length fields in place, so calling it twice divides twice. The rotation coordinates
        /// and distance of each transformation are passed through the same conversion as the offsets;
        /// the rotation angle stays in degrees.
        /// </summary>
        public void toUnitInch()
        {
            x_nominal = x_nominal.MMToInch();
            y_nominal = y_nominal.MMToInch();
            z_nominal = z_nominal.MMToInch();
            // A coordinate system without transformations only has its three nominal offsets
            // converted.
            if (Transformations != null)
            {
                foreach (var trans in Transformations)
                {
                    trans.RotationX = trans.RotationX.MMToInch();
                    trans.RotationY = trans.RotationY.MMToInch();
                    trans.RotationZ = trans.RotationZ.MMToInch();
                    trans.XOffset = trans.XOffset.MMToInch();
                    trans.YOffset = trans.YOffset.MMToInch();
                    trans.ZOffset = trans.ZOffset.MMToInch();
                    trans.Distance = trans.Distance.MMToInch();
                }
            }
        }

        /// <summary>
        /// Compares only the five feature names, ignoring case. Axes, type, nominals,
        /// transformations and best-fit data play no part, and a null sys throws.
        /// </summary>
        public bool isDifferentFrom(CoordinateSystem sys)
        {
            if (string.Compare(this.spatial_rotation_feature, sys.spatial_rotation_feature, true) != 0 ||
                string.Compare(this.planar_rotation_feature, sys.planar_rotation_feature, true) != 0 ||
                string.Compare(this.x_origin_feature, sys.x_origin_feature, true) != 0 ||
                string.Compare(this.y_origin_feature, sys.y_origin_feature, true) != 0 ||
                string.Compare(this.z_origin_feature, sys.z_origin_feature, true) != 0)
                return true;
            return false;

        }
    }

    /// <summary>
    /// Builds target expression strings for rotations that are given as geometry rather than as a
    /// fixed angle. Numbers in the strings are written with the invariant culture's number format.
    /// </summary>
    public class Transformation
    {
        /// <summary>
        /// These pieces are concatenated into expressions such as "ATAN(3/4)*180/3.1415926"; the
        /// last one turns the radian result into degrees.
        /// </summary>
        private String atan = "ATAN";
        private String asin = "ASIN";
        private String leftBracket = "(";
        private String rightBracket = ")";
        private String arcToDegree = "*180/3.1415926";

        public TransformationType Type { get; set; }
        public int Index { get; set; }

        public CalypsoAxisType RotateAboutAxis { get; set; }
        public double? RotationAngle { get; set; }
        public string RotationAngleExpr {  get; set; }

        public double? RotationX { get; set; }
        public double? RotationY { get; set; }
        public double? RotationZ { get; set; }
        
        public double? XOffset { get; set; }
        public double? YOffset { get; set; }
        public double? ZOffset { get; set; }

        public double? RotateXPlusDistance { get; set; }

        public CalypsoAxisType RotateToAxis { get; set; }
        public String Feature { get; set; }
        public double? Distance { get; set; }

        /// <summary>
        /// Returns an empty string when no rotation axis is set or the type is neither origin-line
        /// nor distance rotation. refFeatId is used only for the distance case.
        /// </summary>
        public string getRotateOffsetExpression(string refFeatId="")
        {
            if (this.RotateAboutAxis == CalypsoAxisType.None)
                return "";

            if (this.Type == TransformationType.RotateToOriginLine)
            {
                return getRotateOffsetExpressionForOriginLine();
            }
            else if (this.Type == TransformationType.RotateToDistance)
                return getRotateOffsetExpressionForRotateToDisance(refFeatId);
            return "";

        }

        /// <summary>
        /// True only for the three plus axes; None and every minus axis give false.
        /// </summary>
        private static bool rotAxisIsPositive(CalypsoAxisType rotateAbout)
        {
            return rotateAbout == CalypsoAxisType.PlusX || rotateAbout == CalypsoAxisType.PlusY || rotateAbout==CalypsoAxisType.PlusZ;
        }
        /// <summary>
        /// Produces the arcsine of the distance over the reference feature's ".PR" value. Example:
        /// Distance 5, axis PlusZ, refFeatId "CIR1" give "ASIN(5/CIR1.PR)*180/3.1415926", and
        /// MinusZ gives "ASIN(-5/CIR1.PR)*180/3.1415926".
        /// </summary>
        private string getRotateOffsetExpressionForRotateToDisance(string refFeatId="")
        {
            Double? dist;
            // An unset axis is treated as PlusZ, so the sign stays positive.
            var rotAxis = this.RotateAboutAxis == CalypsoAxisType.None ? CalypsoAxisType.PlusZ : RotateAboutAxis;
            // The sign flips for minus axes. A null Distance stays null and leaves the numerator
            // empty in the string.
            dist = rotAxisIsPositive(rotAxis) ? Distance : (-1 * Distance);
            return asin + leftBracket + dist?.ToString(CultureInfo.InvariantCulture) + "/" + refFeatId+".PR" + rightBracket +arcToDegree;
        }

        /// <summary>
        /// For each axis it uses the two coordinates in the plane normal to that axis and writes
        /// ATAN of their ratio; minus and plus axes give the same string. Example: about PlusZ with
        /// RotationX 3 and RotationY 4 gives "ATAN(3/4)*180/3.1415926". A missing coordinate gives
        /// an empty string.
        /// </summary>
        private string getRotateOffsetExpressionForOriginLine()
        {
            if (RotateAboutAxis == CalypsoAxisType.MinusY || RotateAboutAxis == CalypsoAxisType.PlusY)
            {
                if (RotationX != null && RotationZ != null)
                {
                    return atan + leftBracket + ((double)RotationX).ToString(CultureInfo.InvariantCulture) + "/" + ((double)RotationZ).ToString(CultureInfo.InvariantCulture) + rightBracket + arcToDegree;
                }
                else
                    return "";
            }
            else if (RotateAboutAxis == CalypsoAxisType.MinusX || RotateAboutAxis == CalypsoAxisType.PlusX)
            {
                if (RotationY != null && RotationZ != null)
                {
                    return atan + leftBracket + ((double)RotationY).ToString(CultureInfo.InvariantCulture) + "/" + ((double)RotationZ).ToString(CultureInfo.InvariantCulture) + rightBracket + arcToDegree;
                }
                else
                    return "";
            }
            else if (RotateAboutAxis == CalypsoAxisType.MinusZ || RotateAboutAxis == CalypsoAxisType.PlusZ)
            {
                if (RotationY != null && RotationX != null)
                {
                    return atan + leftBracket + ((double)RotationX).ToString(CultureInfo.InvariantCulture) + "/" + ((double)RotationY).ToString(CultureInfo.InvariantCulture) + rightBracket + arcToDegree;
                }
                else
                    return "";
            }
            else
                return "";
        }

    }

    public class BestFit
    {
        public BestFitElements BestFitElements { get; set; }
        public string EvaluationType { get; set; }
        public int LoopStart { get; set; }
        public int LoopEnd { get; set; }
        public int LoopStep { get; set; }
        public double LoopBreakCondition { get; set; }
        public BestFit()
        { }
        /// <summary>
        /// Requires bestFit.BestFitElements and its Elements list to be non-null, since their copy
        /// iterates the list.
        /// </summary>
        public BestFit(BestFit bestFit)
        {
            this.EvaluationType = bestFit.EvaluationType;
            this.LoopStart = bestFit.LoopStart;
            this.LoopEnd = bestFit.LoopEnd;
            this.LoopStep = bestFit.LoopStep;
            this.LoopBreakCondition = bestFit.LoopBreakCondition;
            this.BestFitElements = new BestFitElements(bestFit.BestFitElements);
        }
    }

    public class BestFitElements
    {
        /// <summary>
        /// Stored apart from Elements and copied as is rather than counted. CreateElement compares
        /// this value, not the list size, with 5.
        /// </summary>
        public int Count { get; set; }
        public List<BestFitElement> Elements { get; set; }
        public BestFitElements()
        {

        }
        public BestFitElements(BestFitElements bestfit)
        {
            this.Count = bestfit.Count;
            this.Elements = new List<BestFitElement>();
            // Each element is cloned, so the new list shares no BestFitElement with the source.
            foreach (var element in bestfit.Elements)
            {
                this.Elements.Add(new BestFitElement(element));
            }
        }
    }

    /// <summary>
    /// Names one feature in a best fit and flags whether it contributes to origin, rotation or
    /// level.
    /// </summary>
    public class BestFitElement
    {
        public string FeatureName { get; set; }
        public bool usedForOrigin { get; set; }

        public bool usedForRotate { get; set; }

        public bool usedForLevel { get; set; }
        public BestFitElement()
        { }
        public BestFitElement(BestFitElement element)
        {
            this.FeatureName=element.FeatureName;
            this.usedForOrigin=element.usedForOrigin;
            this.usedForLevel = element.usedForLevel;
            this.usedForRotate = element.usedForRotate;
        }
    }
}
