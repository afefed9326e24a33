using CalypsoConverter.Exceptions;
using CalypsoConverter.Models;
using CalypsoConverter.Models.Features;
using CalypsoConverter.Services;
using System;
using System.Collections.Generic;

namespace CalypsoConverter.Extensions
{
    // We create a DmisMatrix for Forward Transformstion or Backward Transformation
    public static class MatrixExtensions
    {
        #region Handle Hit

        // transform the point and vector of a given hit using a DmisMatrix
        public static Hit transformHit(this PCDLRN.DmisMatrix matrix, Hit hit, bool forward)
        {
            // The hit centre is a position, so it gets rotation and translation. Its direction
            // vector is handled separately below with rotation only.
            var vecData = new PCDLRN.PointData() { X = hit.Center.X, Y = hit.Center.Y, Z = hit.Center.Z };

            if (forward)
                matrix.TransformDataForward(ref vecData, PCDLRN.ENUM_TRANSFORMATION_TYPES.ROTATE_AND_TRANSLATE, PCDLRN.ENUM_PLANE_TYPE.PLANE_TOP);
            else
                matrix.TransformDataBack(ref vecData, PCDLRN.ENUM_TRANSFORMATION_TYPES.ROTATE_AND_TRANSLATE, PCDLRN.ENUM_PLANE_TYPE.PLANE_TOP);

            // The direction gets rotation only. Translating a unit vector would shift it away from
            // the origin and corrupt it.
            var transLatedVec = matrix.transformVector(new Vector() { I = hit.Vector.I, J = hit.Vector.J, K = hit.Vector.K }, forward);

            return new Hit(vecData.X, vecData.Y, vecData.Z, transLatedVec.I, transLatedVec.J, transLatedVec.K);
        }
        #endregion

        #region Vector

        // Only need to Rotate Vector UVY !!!!
        public static Vector transformVector(this PCDLRN.DmisMatrix matrix, Vector vec, bool forward)
        {
            // Only I, J and K are filled. With ROTATE_ONLY the X, Y and Z fields play no part, so
            // the vector stays independent of the origin.
            var vecData = new PCDLRN.PointData() { I = vec.I, J = vec.J, K = vec.K };

            if (forward)
                matrix.TransformDataForward(ref vecData, PCDLRN.ENUM_TRANSFORMATION_TYPES.ROTATE_ONLY, PCDLRN.ENUM_PLANE_TYPE.PLANE_TOP);
            else
                matrix.TransformDataBack(ref vecData, PCDLRN.ENUM_TRANSFORMATION_TYPES.ROTATE_ONLY, PCDLRN.ENUM_PLANE_TYPE.PLANE_TOP);

            var retVec = new Vector() { I = vecData.I, J = vecData.J, K = vecData.K };
            // The result is renormalised so any rounding from the matrix leaves a unit vector for
            // the hit.
            retVec.Normalize();
            return retVec;
        }
      
        // Only need to ROTATE UVY !!!!
        public static PCDLRN.PointData transformVector(this CoordinateSystem system, PCDLRN.PointData vecData, bool forward)
        {
            // A null system or null vector is passed back unchanged, so callers get no
            // transformation rather than an exception.
            if (system == null || vecData == null)
                return vecData;

            // The matrix is rebuilt from the system on every call. Changes to the system's
            // transformations therefore take effect without any cache.
            var matrix = createMatrixFrom(system);
            PCDLRN.PointData pcdPnt = new PCDLRN.PointData() { I = vecData.I, J = vecData.J, K = vecData.K };

            if (forward)
                matrix.TransformDataForward(ref pcdPnt, PCDLRN.ENUM_TRANSFORMATION_TYPES.ROTATE_ONLY, PCDLRN.ENUM_PLANE_TYPE.PLANE_TOP);
            else
                matrix.TransformDataBack(ref pcdPnt, PCDLRN.ENUM_TRANSFORMATION_TYPES.ROTATE_ONLY, PCDLRN.ENUM_PLANE_TYPE.PLANE_TOP);

            return pcdPnt;
        }
        #endregion

        /// <summary>
        /// This maps each axis direction to the workplane used by SetMatrix and RotateByAngle. A
        /// type missing from this map throws KeyNotFoundException at lookup.
        /// </summary>
        private static Dictionary<CalypsoAxisType, PCDLRN.ENUM_PLANE_TYPE> WorkPlaneMap = new Dictionary<CalypsoAxisType, PCDLRN.ENUM_PLANE_TYPE>()
        {
            { CalypsoAxisType.MinusX, PCDLRN.ENUM_PLANE_TYPE.PLANE_LEFT },
            { CalypsoAxisType.PlusX, PCDLRN.ENUM_PLANE_TYPE.PLANE_RIGHT},
            { CalypsoAxisType.MinusY, PCDLRN.ENUM_PLANE_TYPE.PLANE_BACK},
            { CalypsoAxisType.PlusY, PCDLRN.ENUM_PLANE_TYPE.PLANE_FRONT },
            { CalypsoAxisType.MinusZ, PCDLRN.ENUM_PLANE_TYPE.PLANE_BOTTOM },
            { CalypsoAxisType.PlusZ, PCDLRN.ENUM_PLANE_TYPE.PLANE_TOP }
        };

        private static Point getOffset(this Transformation trans)
        {
            // An unset offset component counts as zero, so a partial offset such as X only leaves
            // Y and Z unchanged.
            return new Point() { X = trans.XOffset ?? 0, Y = trans.YOffset ?? 0, Z = trans.ZOffset ?? 0 };
        }

        private static PCDLRN.DmisMatrix createMatrixFrom(CoordinateSystem system)
        {
            //new DmisMatrix object
            PCDLRN.DmisMatrix matrix = new PCDLRN.DmisMatrix();

            // 1. rotate ABout Workplane Axis
            var dirData = new PCDLRN.PointData() { I = system.vz_nominal.I, J = system.vz_nominal.J, K = system.vz_nominal.K };
            // The base matrix puts the nominal origin at x/y/z_nominal, with vz_nominal as the
            // workplane normal.
            var translateData = new PCDLRN.PointData() { X = system.x_nominal, Y = system.y_nominal, Z = system.z_nominal };
            var type = Util.getWorkplaneFrom(system.vz_nominal, false);

            matrix.SetMatrix(dirData, translateData, WorkPlaneMap[type]);

            // 2. Transformation
            if (system.Transformations != null && system.Transformations.Count > 0)
            {
                // Transformations are applied in order of Index starting from 1. Find returns null
                // if an index is skipped, and the next line then dereferences it.
                for (int i = 1; i <= system.Transformations.Count; i++)
                {
                    // Applying them by Index, not by list position, keeps the documented order
                    // even when the list is stored unsorted.
                    var trans = system.Transformations.Find(f => f.Index == i);

                    // If the order in DCC is Rotate about and then Offset. 
                    // In PCDLRN, when creating Matrix :
                    // If called SetMatrix and then RotateByAngle, when executes RotateByAngle, it Reset the Offset to 0 !!!
                    // So the order determines the results:
                    // - If import without optimization, the Vector is correct, and Point is wrong
                    // - If import with optimization, the Point is correct, and Vector cannot coorrect
                    // This imply if in DCC, we rotate about and then Offset, we should directly set the Offset for the Matrix!!!

                    // It is OK, if in DCC it is  ...
                    // Offset and then Rotate...
                    // Rotate and then Offset but alway offset value is Zero...

                    // Simple Offset
                    if (trans.Type == TransformationType.Offset)
                    {
                        Point pnt = trans.getOffset();
                        // The offset is assigned, not added, so a later Offset entry replaces an
                        // earlier one instead of accumulating.
                        matrix.Offset = new PCDLRN.PointData { X = pnt.X, Y = pnt.Y, Z = pnt.Z };
                    }

                    if (trans.Type == TransformationType.RotateAangle)
                    {
                        // A missing rotation angle becomes 0 degrees, which is a no-op rotation
                        // about the given axis.
                        matrix.RotateByAngle(trans.RotationAngle.GetValueOrDefault(), WorkPlaneMap[trans.RotateAboutAxis]);
                    }
                }
            }

            return matrix;
        }
        #region Handle Point

        // Create Calypso API Point PointData by Using ROTATE_AND_TRANSLATE Vector and Point
        public static PCDLRN.PointData transformPoint(this CoordinateSystem system, PCDLRN.PointData pntData, bool forward)
        {
            // Unlike transformVector, a null input here yields a new default PointData, not the
            // argument.
            if (system == null || pntData == null)
                return new PCDLRN.PointData();

            var matrix = createMatrixFrom(system);

            // global b matrix which maps the origin and dir vectors into the nominal csys
            var tmpPntData = new PCDLRN.PointData() { X = pntData.X, Y = pntData.Y, Z = pntData.Z };

            // The forward direction maps into this system and the backward direction maps out of
            // it. Both use rotation plus translation because this is a position.
            if (forward)
                matrix.TransformDataForward(ref tmpPntData, PCDLRN.ENUM_TRANSFORMATION_TYPES.ROTATE_AND_TRANSLATE, PCDLRN.ENUM_PLANE_TYPE.PLANE_TOP);
            else
                matrix.TransformDataBack(ref tmpPntData, PCDLRN.ENUM_TRANSFORMATION_TYPES.ROTATE_AND_TRANSLATE, PCDLRN.ENUM_PLANE_TYPE.PLANE_TOP);

            return tmpPntData;
        }

        #endregion
    }
}
