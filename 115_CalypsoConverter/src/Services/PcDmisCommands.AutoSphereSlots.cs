/*
 * Builds measurement element objects for an automation library (an auto sphere, a round slot and a
 * square slot) from a converted feature model. Each static factory creates a new element, copies
 * the ID, center, direction vector, sizes, in/out side and coordinate type from the feature's Geo,
 * and reads hit counts, depth and clearance from its strategy. Every other setting gets a fixed
 * value, and missing nullable model values fall back through ??. The only derived geometry is the
 * sphere's latitude band, computed from depth and ending offset against the radius. The methods
 * share no state, and each call returns a new Element to its caller.
 */
using System;
using CalypsoConverter.Models.Features;
using CalypsoConverter.Services.Extensions;
using RalraNor.PcdmisAutomationHelper.ClassLibrary;
using RalraNor.PcdmisAutomationHelper.Interfaces;
using InOut = CalypsoConverter.Models.InOut;
using Feature = CalypsoConverter.Models.Features.Feature;

namespace CalypsoConverter.Services
{
    public partial class PcDmisCommands
    {
        /// <summary>
        /// Maps one feature to a sphere element. Both Geo and strategy are dereferenced without
        /// null checks, so a feature lacking either throws NullReferenceException. A missing
        /// diameter becomes 0 for both the theoretical and measured diameter.
        /// </summary>
        public static Element CreateAutoSphere(Feature modelsFeature)
        {
            // A fresh element per call, so settings never leak between features.
            var pcDmisFeature = new AutoSphere();
            //set ID
            pcDmisFeature.ID = modelsFeature.ID;

            // The same Geo supplies center, vector, diameter, in/out side and coordinate type
            // below.
            var featureGeo = modelsFeature.Geo;
            // The center is not assigned directly; the whole Geo is handed to updateFeatureCenter.
            pcDmisFeature.updateFeatureCenter(featureGeo);
            //set vector
            pcDmisFeature.AngleVector = new Vector(featureGeo.vx.I, featureGeo.vx.J, featureGeo.vx.K);
            //theo diam
            pcDmisFeature.TheoDiam = modelsFeature.Geo.diameter ?? 0.0;
            //meas diam
            pcDmisFeature.MeasDiam = modelsFeature.Geo.diameter ?? 0.0;
            //circle type (inner or outer)
            pcDmisFeature.CircleType = (featureGeo.io == InOut.In) ? CircleTypeEnum.IN : CircleTypeEnum.OUT;
            //start angle 1 & end angle 1
            double startAngle1, angleRange, endAngle1;
            // With no start angle the sweep starts at 0.
            startAngle1 = modelsFeature.strategy.startangle ?? 0.0;
            // With no angle range a full 360 is assumed.
            angleRange = modelsFeature.strategy.anglerange ?? 360.0;
            // The end angle is start plus range, not an absolute angle: start 30 and range 90 give
            // end 120, and both missing give 0 to 360. The sum can exceed 360 (start 30, no range
            // gives 390).
            endAngle1 = startAngle1 + angleRange;
            pcDmisFeature.StartAngle1 = startAngle1;
            pcDmisFeature.EndAngle1 = endAngle1;
            //start / end angles2
            var depth = modelsFeature.strategy.depth ?? 0.0;
            // Together with depth this bounds the latitude band, in the same length unit as the
            // diameter.
            var endingOffset = modelsFeature.strategy.endingOffset ?? 0.0;
            double startAngle2, endAngle2;

            // Sorting the two values means either field may hold the lower bound; the smaller
            // always drives the start angle and the larger the end angle.
            var max = Math.Max(depth, endingOffset);
            var min = Math.Min(depth, endingOffset);
            // Despite its name this is the radius, used as the divisor for the sine below.
            var ratio = 0.5 * (modelsFeature.Geo.diameter ?? 0.0);
            // Half the diameter is the sphere radius, so min/ratio is the sine of the latitude
            // angle in degrees. Example: diameter 20, depth -5, endingOffset 5 gives radius 10,
            // start asin(-0.5) = -30 and end asin(0.5) = 30. When min reaches -radius within
            // 0.000001 the start clamps to -90, since asin would return NaN below -1.
            startAngle2 = min + ratio <= 0.000001 ? -90 : Math.Asin(min / ratio) * 180 / PI;
            // Mirrors the start clamp at the pole: when max reaches the radius within 0.000001 the
            // end is 90 instead of asin above 1. Example: diameter 20, depth 12, endingOffset 0
            // gives max 12, and 12 - 10 = 2 clamps to 90, while min 0 gives asin(0) = 0, a band
            // from 0 to 90. With no diameter and both strategy values missing, radius is 0, so the
            // band runs from -90 to 90.
            endAngle2 = max - ratio >= -0.000001 ? 90 : Math.Asin(max / ratio) * 180 / PI;

            // Both latitude limits come straight from the calculation above, with no further range
            // check.
            pcDmisFeature.StartAngle2 = startAngle2;
            pcDmisFeature.EndAngle2 = endAngle2;
            // circle vector
            pcDmisFeature.AngleVector = new Vector(featureGeo.vx.I, featureGeo.vx.J, featureGeo.vx.K);
            // surface trace
            pcDmisFeature.CircularMove = CircularMovesEnum.CIRCULAR;
            //coordinate type
            pcDmisFeature.CoordinateType = featureGeo.CoordinateType;
            //restore feature
            pcDmisFeature.RemeasFeatID.Add("<Current Alignment>");
            // Three identical entries are added to the remeasure list; the round and square slot
            // builders add the same three.
            pcDmisFeature.RemeasFeatID.Add("<Current Alignment>");
            pcDmisFeature.RemeasFeatID.Add("<Current Alignment>");
            //circle math type
            pcDmisFeature.MathType = MathsTypeEnum.LEAST_SQR;
            //finding nominals type
            pcDmisFeature.FindNomsType = FindNomsTypeEnum.NOMINALS;
            //thickness type
            pcDmisFeature.ThicknessType = ThicknessTypeEnum.THEO_THICKNESS;
            //thickness value
            pcDmisFeature.Thickness = 0;
            //auto wrist
            pcDmisFeature.AutoWrist = modelsFeature.AutoWrist;
            //void detect
            pcDmisFeature.VoidDetect = false;
            //graph analysis
            pcDmisFeature.GraphAanlysis = false;
            //repeat locator bmp
            pcDmisFeature.LocatorBmp = false;
            //repeat locator wav
            pcDmisFeature.LocatorWav = false;
            //comment
            pcDmisFeature.CommentField = "";
            //measure strategy
            pcDmisFeature.MeasStrategy = "DEFAULT";
            // display probe params
            pcDmisFeature.DisplayProbeParams = true;
            // display advance params
            pcDmisFeature.DisplayAdvanceParams = true;

            // The total hit count is levels times hits per level: 3 levels of 8 hits give 24. If
            // either value is missing the product is 0.
            pcDmisFeature.HitsNum = (modelsFeature.strategy.levels ?? 0) * (modelsFeature.strategy.hitsperlevel ?? 0);
            // Rows follow the level count, so rows times hits per level matches HitsNum.
            pcDmisFeature.RowsNum = modelsFeature.strategy.levels ?? 0;
            //clearence distance
            if (modelsFeature.strategy.clearencedistance == null)
            {
                // With no clearance distance in the strategy, no avoidance move is set up and
                // AvoidanceMoveDistance and its direction stay untouched.
                pcDmisFeature.MoveType = MoveTypeEnum.NO;
            }
            else
            {
                // avoidance move parameter
                pcDmisFeature.MoveType = MoveTypeEnum.BOTH;
                // Only reached when the clearance distance is set, so that value becomes the
                // distance of the avoidance moves along the feature vector.
                pcDmisFeature.AvoidanceMoveDistance = modelsFeature.strategy.clearencedistance ?? 10.0;
                pcDmisFeature.AvoidenseMoveDirection = AvoidenseMoveDirectionEnum.AlongFeatureVecotr;
            }
            //sample method
            pcDmisFeature.SampleMethod = SampleMethodEnum.SAMPLE_HITS;
            //PcDmisHist
            pcDmisFeature.SampleHistNum = 0;
            //Auto Adjust 
            pcDmisFeature.AutoOnErrorType = false;
            //Read Position 
            pcDmisFeature.ReadPosition = false;
            //Display Hits 
            pcDmisFeature.DisplayHits = false;
            // The in/out mapping is the same one used near the top: InOut.In gives IN, every other
            // value gives OUT.
            pcDmisFeature.CircleType = featureGeo.io == InOut.In ? CircleTypeEnum.IN : CircleTypeEnum.OUT;
            // Returned as the base Element so the caller can treat all three builders alike.
            return pcDmisFeature;
        }

        /// <summary>
        /// Maps one feature to a round slot element. As with the sphere, Geo and strategy must be
        /// non-null. The strategy depth is stored negated, so depth 5 becomes Depth -5 and a
        /// missing depth becomes 0. Width and length are copied to both theoretical and measured
        /// values, each defaulting to 0.
        /// </summary>
        public static Element CreateAutoRoundSlot(Feature modelsFeature)
        {
            // A new element per call, as with the sphere.
            var pcDmisFeature = new AutoRoundSlot();

            //set ID
            pcDmisFeature.ID = modelsFeature.ID;
            //set center
            var featureGeo = modelsFeature.Geo;
            // Handles the center in the same way as the sphere builder, through
            // updateFeatureCenter.
            pcDmisFeature.updateFeatureCenter(featureGeo);
            //TheoAngleSlotVector 

            pcDmisFeature.TheoAngleSlotVector = new Vector(featureGeo.vx.I, featureGeo.vx.J, featureGeo.vx.K);
            //TheoWidth
            pcDmisFeature.TheoWidth = featureGeo.width ?? 0.0;
            //TheoLength
            pcDmisFeature.TheoLength = featureGeo.length ?? 0.0;
            //TheoDepth
            pcDmisFeature.Depth = -1.0 * (modelsFeature.strategy.depth ?? 0.0);
            //MeasAngleSlotVector

            pcDmisFeature.MeasAngleSlotVector = new Vector(featureGeo.vx.I, featureGeo.vx.J, featureGeo.vx.K);
            //MeasWidth
            pcDmisFeature.MeasWidth = featureGeo.width ?? 0.0;
            //MeasLength
            pcDmisFeature.MeasLength = featureGeo.length ?? 0.0;
            //TargetAngleSlotVector
            pcDmisFeature.TargetAngleSlotVector = new Vector(featureGeo.vx.I, featureGeo.vx.J, featureGeo.vx.K);

            //CircleType
            pcDmisFeature.CircleType = (featureGeo.io == InOut.In) ? CircleTypeEnum.IN : CircleTypeEnum.OUT;
            // Height is fixed at 0 and does not come from the model.
            pcDmisFeature.TheoHeight = 0.0;
            // Remeasure is switched off here, independent of the remeasure IDs added below.
            pcDmisFeature.EnableReMeasure = false;
            //restore feature
            pcDmisFeature.CoordinateType = featureGeo.CoordinateType;
            // The three remeasure entries match those of the other builders.
            pcDmisFeature.RemeasFeatID.Add("<Current Alignment>");
            pcDmisFeature.RemeasFeatID.Add("<Current Alignment>");
            pcDmisFeature.RemeasFeatID.Add("<Current Alignment>");
            //use pin
            pcDmisFeature.UsePin = false;
            //finding nominals type
            pcDmisFeature.FindNomsType = FindNomsTypeEnum.NOMINALS;
            //thickness type
            pcDmisFeature.ThicknessType = ThicknessTypeEnum.THEO_THICKNESS;
            //thickness value
            pcDmisFeature.Thickness = 0;
            //MeasAngle
            pcDmisFeature.MeasAngle = 165;
            //auto wrist
            pcDmisFeature.AutoWrist = modelsFeature.AutoWrist;
            //void detect
            pcDmisFeature.VoidDetect = false;
            //graph analysis
            pcDmisFeature.GraphAanlysis = false;
            //repeat locator bmp
            pcDmisFeature.LocatorBmp = false;
            //repeat locator wav
            pcDmisFeature.LocatorWav = false;
            //comment
            pcDmisFeature.CommentField = "";
            //measure strategy
            pcDmisFeature.MeasStrategy = "DEFAULT";
            // display probe params
            pcDmisFeature.DisplayProbeParams = true;
            // display advance params
            pcDmisFeature.DisplayAdvanceParams = false;

            // Unlike the sphere, the hit count comes from a single strategy value rather than a
            // product, and is 0 when missing.
            pcDmisFeature.HitsNum = modelsFeature.strategy.NumberOfPointsSemicircles ?? 0;
            //spacer 
            pcDmisFeature.Spacer = 0.0;
            //clearence distance
            if (modelsFeature.strategy.clearencedistance == null)
            {
                // No clearance distance means no avoidance move, as in the sphere builder.
                pcDmisFeature.MoveType = MoveTypeEnum.NO;
            }
            else
            {
                // avoidance move parameter
                pcDmisFeature.MoveType = MoveTypeEnum.BOTH;
                // The branch guarantees a clearance distance is present, so it is used as the
                // avoidance distance.
                pcDmisFeature.AvoidanceMoveDistance = modelsFeature.strategy.clearencedistance ?? 10.0;
                // Avoidance moves run along the feature vector, the same direction choice as the
                // other two builders.
                pcDmisFeature.AvoidenseMoveDirection = AvoidenseMoveDirectionEnum.AlongFeatureVecotr;
            }
            // Hits are sampled directly, matching the sphere builder.
            pcDmisFeature.SampleMethod = SampleMethodEnum.SAMPLE_HITS;
            //FindHole
            pcDmisFeature.FindHole = FindHoleEnum.Disabled;
            //Auto Adjust 
            pcDmisFeature.AutoOnErrorType = false;
            //Read Position 
            pcDmisFeature.ReadPosition = false;
            //Display Hits 
            pcDmisFeature.DisplayHits = false;
            // The caller receives the element as its base type Element.
            return pcDmisFeature;
        }

        /// <summary>
        /// Maps one feature to a square slot element. It follows the round slot builder, but takes
        /// the corner radius from the strategy's CornerOffset with no ?? fallback, sets
        /// SlotMinMaxType, and shows advanced parameters. It sets no hit count or measurement
        /// angle. Geo and strategy must again be non-null.
        /// </summary>
        public static Element CreateAutoSquareSlot(Feature modelsFeature)
        {
            // A new element per call.
            var pcDmisFeature = new AutoSquareSlot();

            //set ID
            pcDmisFeature.ID = modelsFeature.ID;
            //set center
            var featureGeo = modelsFeature.Geo;
            // The center is set through the same updateFeatureCenter call as the other builders.
            pcDmisFeature.updateFeatureCenter(featureGeo);
            //TheoAngleSlotVector 

            pcDmisFeature.TheoAngleSlotVector = new Vector(featureGeo.vx.I, featureGeo.vx.J, featureGeo.vx.K);
            // The same vector from Geo fills the theoretical, measured and target slot vectors.
            pcDmisFeature.MeasAngleSlotVector = new Vector(featureGeo.vx.I, featureGeo.vx.J, featureGeo.vx.K);
            //TheoWidth
            pcDmisFeature.TheoWidth = featureGeo.width ?? 0.0;
            //TheoLength
            pcDmisFeature.TheoLength = featureGeo.length ?? 0.0;
            //TheoDepth
            pcDmisFeature.Depth = -1.0 * (modelsFeature.strategy.depth ?? 0.0);

            //CircleType
            pcDmisFeature.CircleType = (featureGeo.io == InOut.In) ? CircleTypeEnum.IN : CircleTypeEnum.OUT;
            // Height is fixed at 0, as in the round slot.
            pcDmisFeature.TheoHeight = 0.0;
            // Remeasure is off, as in the round slot.
            pcDmisFeature.EnableReMeasure = false;
            //Corner Radius
            pcDmisFeature.CornerRadius = modelsFeature.strategy.CornerOffset;
            //MeasAngleSlotVector
            pcDmisFeature.MeasAngleSlotVector = new Vector(featureGeo.vx.I, featureGeo.vx.J, featureGeo.vx.K);
            //MeasWidth
            pcDmisFeature.MeasWidth = featureGeo.width ?? 0.0;
            //MeasLength
            pcDmisFeature.MeasLength = featureGeo.length ?? 0.0;
            //TargetAngleSlotVector
            pcDmisFeature.TargetAngleSlotVector = new Vector(featureGeo.vx.I, featureGeo.vx.J, featureGeo.vx.K);

            // A fixed true value, not read from the model.
            pcDmisFeature.SlotMinMaxType = true;
            //restore feature
            pcDmisFeature.CoordinateType = featureGeo.CoordinateType;
            // The same three remeasure entries as the sphere and round slot.
            pcDmisFeature.RemeasFeatID.Add("<Current Alignment>");
            pcDmisFeature.RemeasFeatID.Add("<Current Alignment>");
            pcDmisFeature.RemeasFeatID.Add("<Current Alignment>");
            //use pin
            pcDmisFeature.UsePin = false;
            //finding nominals type
            pcDmisFeature.FindNomsType = FindNomsTypeEnum.NOMINALS;
            //thickness type
            pcDmisFeature.ThicknessType = ThicknessTypeEnum.THEO_THICKNESS;
            //thickness value
            pcDmisFeature.Thickness = 0;
            //auto wrist
            pcDmisFeature.AutoWrist = modelsFeature.AutoWrist;
            //void detect
            pcDmisFeature.VoidDetect = false;
            //graph analysis
            pcDmisFeature.GraphAanlysis = false;
            //repeat locator bmp
            pcDmisFeature.LocatorBmp = false;
            //repeat locator wav
            pcDmisFeature.LocatorWav = false;
            //comment
            pcDmisFeature.CommentField = "";
            //measure strategy
            pcDmisFeature.MeasStrategy = "DEFAULT";
            // display probe params
            pcDmisFeature.DisplayProbeParams = true;
            // display advance params
            pcDmisFeature.DisplayAdvanceParams = true;

            //clearence distance
            if (modelsFeature.strategy.clearencedistance == null)
            {
                // Without a clearance distance the move type is NO and no avoidance distance is
                // written.
                pcDmisFeature.MoveType = MoveTypeEnum.NO;
            }
            else
            {
                // avoidance move parameter
                pcDmisFeature.MoveType = MoveTypeEnum.BOTH;
                // Non-null in this branch, so the strategy's clearance becomes the avoidance
                // distance.
                pcDmisFeature.AvoidanceMoveDistance = modelsFeature.strategy.clearencedistance ?? 10.0;
                // Avoidance direction follows the feature vector, as in the other builders.
                pcDmisFeature.AvoidenseMoveDirection = AvoidenseMoveDirectionEnum.AlongFeatureVecotr;
            }
            // Sampling by hits, matching the other two builders.
            pcDmisFeature.SampleMethod = SampleMethodEnum.SAMPLE_HITS;
            //FindHole
            pcDmisFeature.FindHole = FindHoleEnum.Disabled;
            //Auto Adjust 
            pcDmisFeature.AutoOnErrorType = false;
            //Read Position 
            pcDmisFeature.ReadPosition = false;
            //Display Hits 
            pcDmisFeature.DisplayHits = false;
            // Returned as Element like the other two factories.
            return pcDmisFeature;
        }
    }
}
