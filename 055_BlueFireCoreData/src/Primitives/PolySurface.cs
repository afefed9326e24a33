using System;
using System.Collections.Generic;
using System.Linq;
using LanreFen.BlueFire.Core.Math;
using LanreFen.BlueFire.Core.Math.Meshing;

namespace BlueFire.Core.Data.Primitives
{
    /// <summary>
    /// A triangle mesh. Each three entries in FaceIndices form one face and index into Points.
    /// </summary>
    [Serializable]
    public class PolySurface : Primitive
    {
        public List<int> FaceIndices { get; set; }
        public List<Point> Points { get; set; }

        public override TResult Accept<TResult>(IPrimitiveVisitor<TResult> primitiveVisitor)
        {
            return primitiveVisitor.Visit(this);
        }

        /// <summary>
        /// Points are cloned one by one; FaceIndices is copied into a new list, so changing the
        /// clone's topology leaves this surface's topology as it is.
        /// </summary>
        public override Item Clone()
        {
            var copy = (PolySurface)base.Clone();
            copy.Points = (from center in Points select center.Clone()).ToList();
            copy.FaceIndices = FaceIndices.ToList();
            return copy;
        }

        /// <summary>
        /// Implementation is simple for when you need it to work for arbitrary PolySurfaces, but not so thoughtful if you need something fast;
        /// </summary>
        public bool RemovePolySurfaceSegment(PolySurface polySurfaceToRemove)
        {
            // Removes every triangle whose three corners all appear in the other surface's point
            // list, then drops points no face uses and shifts the indices down.
            var rmvFacesList = new List<int>();
            // Any leftover entries that do not fill a whole triangle are skipped.
            for (var i = 0; i < FaceIndices.Count - 2; i += 3)
            {
                var p0 = Points[FaceIndices[i]];
                var p1 = Points[FaceIndices[i + 1]];
                var p2 = Points[FaceIndices[i + 2]];

                // Points are compared with ==, so the result depends on how Point defines that
                // operator.
                if (polySurfaceToRemove.Points.Exists(p => p == p0) &&
                    polySurfaceToRemove.Points.Exists(p => p == p1) &&
                    polySurfaceToRemove.Points.Exists(p => p == p2))
                    rmvFacesList.AddRange(new List<int> { i, i + 1, i + 2 });
            }

            // Removal runs from the end so the positions still to be removed stay valid. The
            // collected positions rise, so going backwards removes the highest first.
            for (var i = rmvFacesList.Count - 1; i >= 0; i--) FaceIndices?.RemoveAt(rmvFacesList[i]);

            // Walking backwards means each removal only shifts points with higher indices, and
            // those have already been handled.
            for (var pointInd = Points.Count - 1; pointInd >= 0; pointInd--)
                if (!FaceIndices.Exists(x => x == pointInd))
                {
                    if (pointInd >= Points?.Count) return false;

                    Points?.RemoveAt(pointInd);
                    // Each index above the removed point moves down by one. Example: removing
                    // point 2 turns faces using 3 and 4 into faces using 2 and 3.
                    for (var j = 0; j < FaceIndices.Count; j++)
                        if (FaceIndices[j] > pointInd)
                            FaceIndices[j]--;
                }

            // The result of the check is not used; this method returns true whenever it gets this
            // far.
            CheckSanity();

            return true;
        }

        /// <summary>
        /// Swapping the second and third index of each triangle reverses its winding, and that
        /// flips its normal.
        /// </summary>
        public void ReverseNormal()
        {
            var newFaceIndices = new List<int>();
            var indices = FaceIndices;

            // Expects a count that is a multiple of three. A trailing partial triangle would index
            // past the end of the list.
            for (var i = 0; i < FaceIndices.Count; i += 3)
            {
                newFaceIndices.Add(indices[i]);
                newFaceIndices.Add(indices[i + 2]);
                newFaceIndices.Add(indices[i + 1]);
            }

            FaceIndices = newFaceIndices;
        }

        /// <summary>
        /// Return the average plane normal relative current rotation in local coordinates.
        /// </summary>
        public NormalVector GetAverageNormalInLocal()
        {
            var avgNormal = new Vector();

            var numFaces = 0;
            // Adds up the face normals and divides by the face count. With no faces the zero
            // vector goes to ToNormal unchanged.
            for (var i = 0; i < FaceIndices.Count; i += 3)
            {
                avgNormal += MeshUtils.ComputeFaceNormal(Points[FaceIndices[i]], Points[FaceIndices[i + 1]],
                    Points[FaceIndices[i + 2]]);
                numFaces++;
            }

            if (numFaces > 0) avgNormal /= numFaces;

            return avgNormal.ToNormal();
        }

        /// <summary>
        /// Return the average plane normal relative current rotation in global coordinates. 
        /// The normal is placed at the origin of the world.
        /// </summary>
        public NormalVector GetAverageNormalInGlobal()
        {
            var normal = GetAverageNormalInLocal();

            // Works on a copy of the transform with zero translation, so only the rotation is
            // applied to the normal and the surface's own transform is left untouched.
            var transform = new Transform(Transform);
            transform.SetPosition(0, 0, 0);
            return transform * normal;
        }

        /// <summary>
        /// Background: FaceIndices is used to create primitives by the UI
        /// If, in some unintended way (unexpected by the developer) something gets wrong in process manipulation, such values become inconsistent and lead to subsequent errors
        /// By checking this polySurface here and returning false if it's wrong, this issue can be prevented
        /// </summary>
        public bool CheckSanity()
        {
            // Fails when a point is used by no face or when an index points past the end of
            // Points. Runs in roughly points times indices time.
            for (var point = 0; point < Points.Count; point++)
                if (!FaceIndices.Contains(point))
                {
                    return false;
                }

            foreach (var i in FaceIndices)
                if (Points.Count <= i)
                {
                    return false;
                }

            return true;
        }

        public bool Equals(PolySurface obj)
        {
            if (obj == null) { return false; }
            if (ReferenceEquals(objA: this, objB: obj)) { return true; }

            // For each list, both null counts as equal. Counts are compared before the elements,
            // in order.
            var pointsEq = (Points ?? obj.Points) == null;
            var indicesEq = (FaceIndices ?? obj.FaceIndices) == null;
            return (pointsEq || Points != null && obj.Points != null && Points.Count == obj.Points.Count) &&
                   (indicesEq || FaceIndices != null && obj.FaceIndices != null &&
                    FaceIndices.Count == obj.FaceIndices.Count) && (pointsEq || Points.SequenceEqual(obj.Points)) &&
                   (indicesEq || FaceIndices.SequenceEqual(obj.FaceIndices));
        }

        public override bool Equals(object other)
        {
            if (!(other is PolySurface obj)) { return false; }
            return Equals(obj);
        }
    }

}
