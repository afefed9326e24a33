using PcDmisDispatcher.ConstructedFeatures;
using PcDmisDispatcher.ConstructedMethods;
using PcDmisDispatcher.Enum;
using PcDmisDispatcher.Features;

namespace PcDmisDispatcher
{
    /// <summary>
    /// Factory class to create any type of constructed feature
    /// </summary>
    public static class ConstructedFeaturesDispatcher
    {
        /// <summary>
        /// Creates a constructed circle
        /// </summary>
        /// <param name="constructionType">Type of the constructed circle</param>
        /// <param name="x">X coordinate of the point</param>
        /// <param name="y">Y coordinate of the point</param>
        /// <param name="z">Z coordinate of the point</param>
        /// <param name="i">I component of the surface normal vector</param>
        /// <param name="j">J component of the surface normal vector</param>
        /// <param name="k">K component of the surface normal vector</param>
        /// <param name="diam">Diameter of the constructed circle</param>
        /// <param name="refIds">List of the reference feature ID's</param>
        /// <param name="id">ID of the feature</param>
        /// <param name="coordType">Coordinate type or orientation of the feature</param>
        /// <param name="inOut">Inside or outside of the circle are points measured</param>
        /// <param name="userDefinedTheo">Use the user defined theos of constructed feature</param>
        /// <returns>Constructed circle</returns>
        public static Element CreateConstructedCircle(ConstructedCircleTypeEnum constructionType, double x, double y, double z, double i, double j, double k, double diam, List<string> refIds, string id, CoordinateTypeEnum coordType, InOutTypeEnum inOut, bool userDefinedTheo)
        {
            // The nominal point, vector and diameter are written to both the theoretical and
            // measured members, so the circle starts with zero deviation.
            var constrCircle = new ConstructedCircle()
            {
                Type = constructionType,
                ID = id,
                CoordinateType = coordType,
                MeasPoint = new VectorPoint(new Point(x, y, z), new Vector(i, j, k)),                
                TheoPoint = new VectorPoint(new Point(x, y, z), new Vector(i, j, k)),                
                TheoDiameter = diam,
                MeasDiameter = diam,
                InOutType = inOut,
                UserDefinedTheos = userDefinedTheo
            };
            
            // The method is always a 3D least-squares best fit, whatever constructionType is.
            // Outlier removal and filtering are off, so the standard-deviation multiplier and
            // cutoff wavelength are only defaults.
            constrCircle.ConstructedMethod = new CircleBestFitMethod()
            {
                RemoveOutliers = false,
                OutlierStdDevMultiplier = 3,
                UseFilter = false,
                CutoffWavelength = 0,
                TwoDThreeDType = TwoDThreeDTypeEnum.ThreeD,
                BestFitMathType = BesifitMathTypeEnum.LEAST_SQR
            };
            // Reference IDs keep the caller's order. Nothing is deduplicated or validated, and a
            // null list throws.
            foreach (string refId in refIds) constrCircle.RefIds.Add(refId);          
            
            return constrCircle;
        }

        /// <summary>
        /// Creates a constructed plane
        /// </summary>
        /// <param name="constrType">Type of constructed plane</param>
        /// <param name="x">X coordinate of the plane</param>
        /// <param name="y">Y coordinate of the plane</param>
        /// <param name="z">Z coordinate of the plane</param>
        /// <param name="i">I component of the normal vector of the plane</param>
        /// <param name="j">J component of the normal vector of the plane</param>
        /// <param name="k">K component of the normal vector of the plane</param>
        /// <param name="refIds">List of reference feature Id's</param>
        /// <param name="id">ID of the constructed plane</param>
        /// <param name="coordType">Coordinate type or orientation of the feature</param>
        /// <param name="userDefinedTheo">Use the user defined theos of constructed feature</param>
        /// <returns>Constructed plane</returns>
        public static Element CreateConstructedPlane(ConstructedPlaneTypeEnum constrType, double x, double y, double z, double i, double j, double k, List<string> refIds, string id, CoordinateTypeEnum coordType, bool userDefinedTheo)
        {         
            // The plane is always displayed as a triangle, and theo and meas start out identical.
            var constrPlane = new ConstructedPlane()
            {
                Type = constrType,
                ID = id,
                CoordinateType = coordType,
                MeasPoint = new VectorPoint(new Point(x, y, z), new Vector(i, j, k)),
                TheoPoint = new VectorPoint(new Point(x, y, z), new Vector(i, j, k)),
                DisplayType = ConstructedPlaneDisplayTypeEnum.Triangle,
                UserDefinedTheos = userDefinedTheo
            }; 

            // Unlike the circle and line, the plane keeps a 2.5 cutoff wavelength, which has no
            // effect while UseFilter is false. No 2D/3D type is set here, so the method's own
            // default applies.
            constrPlane.ConstructedMethod = new BestFitMethod()
            {
                RemoveOutliers = false,
                OutlierStdDevMultiplier = 3,
                UseFilter = false,
                CutoffWavelength = 2.5
            };
            // Reference IDs are appended in the given order without validation.
            foreach (string refId in refIds) constrPlane.RefIds.Add(refId);

            return constrPlane;
        }

        /// <summary>
        /// Creates a constructed line
        /// </summary>
        /// <param name="constrType">Type of the constructed line</param>
        /// <param name="startX">X component of the starting point of the line</param>
        /// <param name="startY">Y component of the starting point of the line</param>
        /// <param name="startZ">Z component of the starting point of the line</param>
        /// <param name="surI">I component of the surface normal vector</param>
        /// <param name="surJ">J component of the surface normal vector</param>
        /// <param name="surK">K component of the surface normal vector</param>
        /// <param name="dirI">I component of the direction vector of the line</param>
        /// <param name="dirJ">J component of the direction vector of the line</param>
        /// <param name="dirK">K component of the direction vector of the line</param>
        /// <param name="length">Length of the line</param>
        /// <param name="refIds">List of the reference feature ID's</param>
        /// <param name="id">ID of the feature</param>
        /// <param name="coordType">Coordinate type or orientation of the feature</param>
        /// <param name="userDefinedTheo">Use the user defined theos of constructed feature</param>
        /// <returns>Constructed line</returns>
        public static Element CreateConstructedLine(ConstructedLineTypeEnum constrType, double startX, double startY, double startZ, double surI, double surJ, double surK, double dirI, double dirJ, double dirK, double length, List<string> refIds, string id, CoordinateTypeEnum coordType, bool userDefinedTheo)
        {
            var startPoint = new Point(startX, startY, startZ);
            // The end point lies length units along the direction vector from the start; with
            // start (0,0,0), direction (1,0,0) and length 10 it is (10,0,0). The direction is used
            // as given, so a non-unit vector scales the line.
            var endPoint = new Point(startX + length * dirI, startY + length * dirJ, startZ + length * dirK); ;
            // The midpoint is half the length along the same direction, (5,0,0) in the example
            // above, and it becomes the line's anchor point rather than the start point.
            var midPoint = new Point(startX + (length / 2) * dirI, startY + (length / 2) * dirJ, startZ + (length / 2) * dirK);

            // Measured and theoretical values are seeded with the same nominal data, so the line
            // starts with no deviation until it is measured. Start and end points are copied into
            // new Point objects so the theo and meas members never share one instance.
            var constrLine = new ConstructedLine()
            {
                Type = constrType,
                ID = id,
                CoordinateType = coordType,
                SurfaceVector = new Vector(surI, surJ, surK),
                MeasPoint = new VectorPoint(midPoint, new Vector(dirI, dirJ, dirK)),
                TheoPoint = new VectorPoint(midPoint, new Vector(dirI, dirJ, dirK)),
                MeasVector = new Vector(dirI, dirJ, dirK),
                TheoVector = new Vector(dirI, dirJ, dirK),
                TheoStartPoint = new Point(startPoint),
                MeasStartPoint = new Point(startPoint),                
                TheoEndPoint = new Point(endPoint),
                MeasEndPoint = new Point(endPoint),
                TheoLength = length,
                MeasLength = length,                
                BoundType = BoundTypeEnum.UNBOUNDED,
                UserDefinedTheos = userDefinedTheo
            };

            // The fit runs in 3D with outlier removal and filtering off; the multiplier of 3 and
            // the zero cutoff wavelength take effect only if those options are switched on later.
            constrLine.ConstructedMethod = new BestFitMethod()
            {   
                TwoDThreeDType = TwoDThreeDTypeEnum.ThreeD,
                RemoveOutliers = false,
                OutlierStdDevMultiplier = 3,
                UseFilter = false,
                CutoffWavelength = 0                
            };

            // Reference IDs are appended in list order without checks, so duplicates or empty
            // strings pass through unchanged. A null list throws here, after the line has already
            // been built.
            foreach (string refId in refIds) constrLine.RefIds.Add(refId);

            return constrLine;
        }

        /// <summary>
        /// Creates a constructed sphere
        /// </summary>
        /// <param name="constrType">Type of constructed sphere</param>
        /// <param name="x">X coordinate of the center point of the sphere</param>
        /// <param name="y">Y coordinate of the center point of the sphere</param>
        /// <param name="z">Z coordinate of the center point of the sphere</param>
        /// <param name="i">I component of the measurement vector of the sphere</param>
        /// <param name="j">J component of the measurement vector of the sphere</param>
        /// <param name="k">K component of the measurement vector of the sphere</param>
        /// <param name="diam">Diameter of the sphere</param>
        /// <param name="refIds">List of the reference feature ID's</param>
        /// <param name="id">ID of the feature</param>
        /// <param name="coordType">Coordinate type or orientation of the feature</param>
        /// <param name="inOut">Inside or outside of the sphere are points measured</param>
        /// <param name="userDefinedTheo">Use the user defined theos of constructed feature</param>
        /// <returns></returns>
        public static Element CreateConstructedSphere(ConstructedSphereTypeEnum constrType, double x, double y, double z, double i, double j, double k, double diam, List<string> refIds, string id, CoordinateTypeEnum coordType, InOutTypeEnum inOut, bool userDefinedTheo)
        {
            // The diameter is stored as both theo and meas, and the vector is passed as given
            // without normalisation.
            var constrSphere = new ConstructedSphere()
            {
                Type = constrType,
                ID = id,
                CoordinateType = coordType,
                MeasPoint = new VectorPoint(new Point(x, y, z), new Vector(i, j, k)),
                TheoPoint = new VectorPoint(new Point(x, y, z), new Vector(i, j, k)),
                TheoDiameter = diam,
                MeasDiameter = diam,                
                InOutType = inOut,
                UserDefinedTheos = userDefinedTheo
            };

            // Only the least-squares math type is set; every other fit option keeps the method's
            // defaults.
            constrSphere.ConstructedMethod = new CylinderConeSphereBestFitMethod()
            {
                BestFitMathType = BesifitMathTypeEnum.LEAST_SQR
            };
            // Reference IDs are appended in the given order.
            foreach (string refId in refIds) constrSphere.RefIds.Add(refId);

            return constrSphere;
        }

        /// <summary>
        /// Creates a constructed cylinder. If the constructed cylinder type is "Best-fit By Direction", use Length or 
        /// LengthAngleType=Length of the constr cylinderd. Use Angle or LengthAngleType=Length of the constructed cylinder
        /// when creating a constructed "Best-fit By Angle".
        /// </summary>
        /// <param name="constrType">Type of constructed cylinder</param>
        /// <param name="x">X coordinate of the top circle</param>
        /// <param name="y">Y coordinate of the top circle</param>
        /// <param name="z">Z coordinate of the top circle</param>
        /// <param name="i">I component of the measurement vector</param>
        /// <param name="j">J component of the measurement vector</param>
        /// <param name="k">K component of the measurement vector</param>
        /// <param name="diam">Diameter of the constructed cylinder</param>
        /// <param name="length">Length of the constructed cylinder</param>
        /// <param name="refIds">List of the reference feature ID's</param>
        /// <param name="id">ID of the constructed feature</param>
        /// <param name="coordType">Coordinate type or orientation of the constructed feature</param>
        /// <param name="inOut">Inside or outside of the constructed feature are the points measured</param>
        /// <param name="userDefinedTheo">Use the user defined theos of constructed feature</param>
        /// <returns></returns>
        public static Element CreateConstructedCylinder(ConstructedCylinderTypeEnum constrType, double x, double y, double z, double i, double j, double k, double diam, double length, List<string> refIds, string id, CoordinateTypeEnum coordType, InOutTypeEnum inOut, bool userDefinedTheo)
        {
            // Theo and meas diameter and length start equal. No LengthAngleType is set here,
            // unlike for the cone.
            var constrCylinder = new ConstructedCylinder()
            {
                Type = constrType,
                ID = id,
                CoordinateType = coordType,
                MeasPoint = new VectorPoint(new Point(x, y, z), new Vector(i, j, k)),
                TheoPoint = new VectorPoint(new Point(x, y, z), new Vector(i, j, k)),
                TheoDiameter = diam,
                MeasDiameter = diam,
                TheoLength = length,
                MeasLength = length,
                InOutType = inOut,
                UserDefinedTheos = userDefinedTheo
            };

            // The sphere, cylinder and cone share this method type and always use a least-squares
            // fit.
            constrCylinder.ConstructedMethod = new CylinderConeSphereBestFitMethod()
            {
                BestFitMathType = BesifitMathTypeEnum.LEAST_SQR
            };
            // Reference IDs are appended in the given order.
            foreach (string refId in refIds) constrCylinder.RefIds.Add(refId);

            return constrCylinder;
        }

        /// <summary>
        /// Creates a constructed cone. When the constructed cone type is best-fit by Angle or Direction, use Length or LengthAngleType=Length of the constr cone.
        /// Use Angle or LengthAngleType=Angle of the constructed cone when constr cone is best-fit by Length.
        /// </summary>
        /// <param name="constrType">Type of constructed cone</param>
        /// <param name="x">X coordinate of the base circle of the constructed cone</param>
        /// <param name="y">Y coordinate of the base circle of the constructed cone</param>
        /// <param name="z">Z coordinate of the base circle of the constructed cone</param>
        /// <param name="i">I component of the center vector</param>
        /// <param name="j">J component of the center vector</param>
        /// <param name="k">K component of the center vector</param>
        /// <param name="diam1">Diameter of the base circle of the constructed cone</param>
        /// <param name="diam2">Diameter of the top circle of the constructed cone</param>
        /// <param name="length">Length of the constructed cone</param>
        /// <param name="refIds">List of the reference feature ID's used for construction</param>
        /// <param name="id">ID of the feature</param>
        /// <param name="coordType">Coordinate type or orientation of the constructed feature</param>
        /// <param name="inOut">Inside or outside of the constructed feature are the points measured</param>
        /// <param name="userDefinedTheo">Use the user defined theos of constructed feature</param>
        /// <returns></returns>
        public static Element CreateConstructedCone(ConstructedConeTypeEnum constrType, double x, double y, double z, double i, double j, double k, double diam1, double diam2, double length, List<string> refIds, string id, CoordinateTypeEnum coordType, InOutTypeEnum inOut, bool userDefinedTheo)
        {
            // LengthAngleType is always Length whatever constrType is, so the length value governs
            // rather than a cone angle. diam1 and diam2 are stored unchanged, with no check on
            // which one is larger.
            var constrCone = new ConstructedCone()
            {
                Type = constrType,
                ID = id,
                CoordinateType = coordType,
                MeasPoint = new VectorPoint(new Point(x, y, z), new Vector(i, j, k)),
                TheoPoint = new VectorPoint(new Point(x, y, z), new Vector(i, j, k)),
                TheoDiameter1 = diam1,
                MeasDiameter1 = diam1,
                TheoLength = length,
                MeasLength = length,
                TheoDiameter2 = diam2,
                MeasDiameter2 = diam2,
                InOutType = inOut,
                LengthAngleType = LengthAngleTypeEnum.Length,
                UserDefinedTheos = userDefinedTheo
            };

            // The fit is least squares, as for the cylinder and sphere.
            constrCone.ConstructedMethod = new CylinderConeSphereBestFitMethod()
            {
                BestFitMathType = BesifitMathTypeEnum.LEAST_SQR
            };
            // Reference IDs are appended in the given order.
            foreach (string refId in refIds) constrCone.RefIds.Add(refId);

            return constrCone;
        }

        /// <summary>
        /// Creates a constructed round slot
        /// </summary>
        /// <param name="constrType">Type of constructed round slot</param>
        /// <param name="x">X cordinate of the center point</param>
        /// <param name="y">Y cordinate of the center point</param>
        /// <param name="z">Z cordinate of the center point</param>
        /// <param name="i">I component of the measurement vector of the slot</param>
        /// <param name="j">J component of the measurement vector of the slot</param>
        /// <param name="k">K component of the measurement vector of the slot</param>
        /// <param name="angleI">I component of the angle vector of the slot</param>
        /// <param name="angleJ">J component of the angle vector of the slot</param>
        /// <param name="angleK">K component of the angle vector of the slot</param>
        /// <param name="width">Theoretical and measured minor axis of the constructed slot</param>
        /// <param name="length">Theoretical and measured major axis of constructed slot</param>
        /// <param name="refIds">List of the reference feature ID's</param>
        /// <param name="id">ID of the constructed feature</param>
        /// <param name="coordType">Coordinate type or orientation of the constructed feature</param>
        /// <param name="inOut">Measured inside or outside the round slot</param>
        /// <param name="userDefinedTheo">Use the user defined theos of constructed feature</param>
        /// <returns></returns>
        public static Element CreateConstructedRoundSlot(ConstructedSlotTypeEnum constrType, double x, double y, double z, double i, double j, double k, double angleI, double angleJ, double angleK, double width, double length, List<string> refIds, string id, CoordinateTypeEnum coordType, InOutTypeEnum inOut, bool userDefinedTheo)
        {            
            // length maps to the major axis and width to the minor axis. The angle vector is
            // copied into both AngleVector and MeasAngleVector as separate Vector instances.
            var constrSlot = new ConstructedSlot()
            {
                Type = constrType,
                ID = id,
                CoordinateType = coordType,
                MeasPoint = new VectorPoint(new Point(x, y, z), new Vector(i, j, k)),
                TheoPoint = new VectorPoint(new Point(x, y, z), new Vector(i, j, k)),
                TheoMajorAxis = length,
                MeasMajorAxis = length,                
                TheoMinorAxis = width,
                MeasMinorAxis = width,
                AngleVector = new Vector(angleI, angleJ, angleK),
                MeasAngleVector = new Vector(angleI, angleJ, angleK),                
                InOutType = inOut,
                UserDefinedTheos = userDefinedTheo
            };

            // Only the 3D option is set; other slot fit settings keep their defaults.
            constrSlot.ConstructedMethod = new SlotBestFitMethod()
            {
                TwoDThreeDType = TwoDThreeDTypeEnum.ThreeD,
            };
            // Reference IDs are appended in the given order.
            foreach (string refId in refIds) constrSlot.RefIds.Add(refId);
            
            return constrSlot;
        }

        /// <summary>
        /// Creates a constructed square slot
        /// </summary>
        /// <param name="constrType">Type of constructed square slot</param>
        /// <param name="x">X coordinate of the center point</param>
        /// <param name="y">Y coordinate of the center point</param>
        /// <param name="z">Z coordinate of the center point</param>
        /// <param name="i">I component of the measurement vector of the constructed slot</param>
        /// <param name="j">J component of the measurement vector of the constructed slot</param>
        /// <param name="k">K component of the measurement vector of the constructed slot</param>
        /// <param name="angleI">I component of the angle vector of the constructed slot</param>
        /// <param name="angleJ">J component of the angle vector of the constructed slot</param>
        /// <param name="angleK">K component of the angle vector of the constructed slot</param>
        /// <param name="width">Theoretical and measured minor axis of the constructed slot</param>
        /// <param name="length">Theoretical and measured major axis of constructed slot</param>
        /// <param name="refIds">List of the reference feature ID's used for construction</param>
        /// <param name="id">ID of the constructed feature</param>
        /// <param name="coordType">Coordinate type or orientation of the constructed feature</param>
        /// <param name="inOut">Measured inside or outside the round slot</param>
        /// <param name="userDefinedTheo">Use the user defined theos of constructed feature</param>
        /// <returns></returns>
        public static Element CreateConstructedSquareSlot(ConstructedSlotTypeEnum constrType, double x, double y, double z, double i, double j, double k, double angleI, double angleJ, double angleK, double width, double length, List<string> refIds, string id, CoordinateTypeEnum coordType, InOutTypeEnum inOut, bool userDefinedTheo)
        {
            // This body matches the round slot exactly. Whether the slot is round or square
            // depends only on the constrType the caller passes.
            var constrSlot = new ConstructedSlot()
            {
                Type = constrType,
                ID = id,
                CoordinateType = coordType,
                MeasPoint = new VectorPoint(new Point(x, y, z), new Vector(i, j, k)),
                TheoPoint = new VectorPoint(new Point(x, y, z), new Vector(i, j, k)),
                TheoMajorAxis = length,
                MeasMajorAxis = length,
                TheoMinorAxis = width,
                MeasMinorAxis = width,
                AngleVector = new Vector(angleI, angleJ, angleK),
                MeasAngleVector = new Vector(angleI, angleJ, angleK),
                InOutType = inOut,
                UserDefinedTheos = userDefinedTheo
            };

            // The fit is 3D, with the remaining settings at their defaults.
            constrSlot.ConstructedMethod = new SlotBestFitMethod()
            {
                TwoDThreeDType = TwoDThreeDTypeEnum.ThreeD,
            };
            // Reference IDs are appended in the given order.
            foreach (string refId in refIds) constrSlot.RefIds.Add(refId);

            return constrSlot;
        }

        /// <summary>
        /// Creates a constructed ellipse
        /// </summary>
        /// <param name="constrType">Type of constructed ellipse</param>
        /// <param name="x">X coordinate of the center point</param>
        /// <param name="y">Y coordinate of the center point</param>
        /// <param name="z">Z coordinate of the center point</param>
        /// <param name="i">I component of the measurement vector of constructed ellipse</param>
        /// <param name="j">J component of the measurement vector of constructed ellipse</param>
        /// <param name="k">K component of the measurement vector of constructed ellipse</param>
        /// <param name="angleI">I component of the angle to major axis of constructed ellipse</param>
        /// <param name="angleJ">J component of the angle to major axis of constructed ellipse</param>
        /// <param name="angleK">K component of the angle to major axis of constructed ellipse</param>
        /// <param name="minorAxis">Measured minor axis of the constructed ellipse</param>
        /// <param name="majorAxis">Measured major axis of the constructed ellipse</param>
        /// <param name="refIds">List of the reference feature ID's</param>
        /// <param name="id">ID of the constructed feature</param>
        /// <param name="coordType">Coordinate type or orientation of the constructed feature</param>
        /// <param name="inOut">Measured inside or outside the constructed ellipse</param>
        /// <param name="userDefinedTheo">Use the user defined theos of constructed feature</param>
        /// <returns></returns>
        public static Element CreateConstructedEllipse(ConstructedEllipseTypeEnum constrType, double x, double y, double z, double i, double j, double k, double angleI, double angleJ, double angleK, double minorAxis, double majorAxis, List<string> refIds, string id, CoordinateTypeEnum coordType, InOutTypeEnum inOut, bool userDefinedTheo)
        {
            // Axes are passed in minor-then-major order, but they map by name, so swapping the
            // arguments swaps the axes.
            var constrEllipse = new ConstructedEllipse()
            {
                Type = constrType,
                ID = id,
                CoordinateType = coordType,
                MeasPoint = new VectorPoint(new Point(x, y, z), new Vector(i, j, k)),
                TheoPoint = new VectorPoint(new Point(x, y, z), new Vector(i, j, k)),
                TheoMajorAxis = majorAxis,
                MeasMajorAxis = majorAxis,
                TheoMinorAxis = minorAxis,
                MeasMinorAxis = minorAxis,
                AngleVector = new Vector(angleI, angleJ, angleK),
                MeasAngleVector = new Vector(angleI, angleJ, angleK),
                InOutType = inOut,
                UserDefinedTheos = userDefinedTheo
            };

            // Outlier removal is off, and the cutoff wavelength and filter keep the method's
            // defaults.
            constrEllipse.ConstructedMethod = new BestFitMethod()
            {
                TwoDThreeDType = TwoDThreeDTypeEnum.ThreeD,
                RemoveOutliers = false,
                OutlierStdDevMultiplier = 3
            };
            // Reference IDs are appended in the given order.
            foreach (string refId in refIds) constrEllipse.RefIds.Add(refId);

            return constrEllipse;
        }

        /// <summary>
        /// Creates a constructed width feature
        /// </summary>
        /// <param name="constrType">Type of constructed width</param>
        /// <param name="type">Type of constructed width feature</param>
        /// <param name="x">X coordinate of first point</param>
        /// <param name="y">Y coordinate of first point</param>
        /// <param name="z">Z coordinate of first point</param>
        /// <param name="i">I component of the measurement vector of constructed feature</param>
        /// <param name="j">J component of the measurement vector of constructed feature</param>
        /// <param name="k">K component of the measurement vector of constructed feature</param>
        /// <param name="length">Theoretical length of constructed feature</param>        
        /// <param name="id">ID of the constructed feature</param>
        /// <param name="refIds">List of the reference feature ID's</param>
        /// <param name="coordType">Coordinatye type or orientation of the constructed feature</param>
        /// <param name="inOut">Measured inside or outside of constructed feature</param>
        /// <param name="userDefinedTheo">Use the user defined theos of constructed feature</param>
        /// <returns></returns>
        public static Element CreateConstructedWidth(ConstructedWidthBestfitType1Enum constrType, ConstructedWidthTypeEnum type, double x, double y, double z, double i, double j, double k, double length, string id, List<string> refIds, CoordinateTypeEnum coordType, InOutTypeEnum inOut, bool userDefinedTheo)
        {
            // constrType sets only the first best-fit math type. The second is always least
            // squares, and no ConstructedMethod is assigned to the width.
            var constrWidth = new ConstructedWidth()
            {
                ID = id,
                Type = type,
                CoordinateType = coordType,                
                TheoPoint = new VectorPoint(new Point(x, y, z), new Vector(i, j, k)),
                MeasPoint = new VectorPoint(new Point(x, y, z), new Vector(i, j, k)),
                TheoLength = length,
                MeasLength = length,
                InOutType = inOut,
                BestFitMathType1 = constrType,
                BestFitMathType2 = ConstructedWidthBestfitType2Enum.LEAST_SQR,
                UserDefinedTheos = userDefinedTheo
            };
            
            // Note that id comes before refIds in this method's parameter list. IDs are appended
            // in the given order.
            foreach (string refId in refIds) constrWidth.RefIds.Add(refId);

            return constrWidth;
        }

        /// <summary>
        /// Creates a constructed surface feature.
        /// </summary>
        /// <param name="type">Type of constructed surface</param>
        /// <param name="thinning">Thinning type of the constructed surface</param>
        /// <param name="numberFitPoints">Number of fit features</param>
        /// <param name="id">ID of the constructed feature</param>
        /// <param name="refIds">List of reference feature IDs</param>                
        /// <returns></returns>
        public static Element CreateConstructedSurface(CurveTypeEnum type, ThinningTypeEnum thinning, int numberFitPoints, string id, List<string> refIds)
        {
            // The surface has no nominal point, so MeasPoint and TheoPoint are null and callers
            // must not dereference them. numberFitPoints sets U hits, V hits and the fit count
            // alike, so 5 gives a 5 by 5 grid. Both thinning tolerances are always 0.5.
            var constrSurface = new ConstructedSurface()
            {
                ID = id,
                MeasPoint = null,
                TheoPoint = null,
                CurveType = type,
                ThinningTolerance1 = 0.5,
                ThinningTolerance2 = 0.5,
                ThinningType = thinning, 
                VHits = numberFitPoints,
                UHits = numberFitPoints,
                NumberFitPoints = numberFitPoints
            };

            // Reference IDs are appended in the given order.
            foreach (string refId in refIds) constrSurface.RefIds.Add(refId);
             
            return constrSurface;
        }

        /// <summary>
        /// Creates a constructed set object. This object just stores a group of reference IDs and the coordinate type. It can
        /// be used in a GDT construction on a profile tolerance.
        /// </summary>
        /// <param name="id">ID of the constructed feature</param>
        /// <param name="refIds">List of reference feature IDs</param>
        /// <param name="coordType">Coordinate type or orientation of the constructed feature</param>
        /// <returns></returns>
        public static Element CreateConstructedSet(string id, List<string> refIds, CoordinateTypeEnum coordType)
        {
            // The set has only an ID, a coordinate type and references; no points, vectors or fit
            // method are set.
            var constrSet = new ConstructedSet()
            {
                ID = id,
                CoordinateType = coordType
            };

            // Reference IDs are appended in the given order.
            foreach (string refId in refIds) constrSet.RefIds.Add(refId);

            return constrSet;
        }
    }
}
