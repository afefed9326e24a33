/*
 * Refers to a mesh edge by its two vertex indices and resolves points from the mesh on demand. The
 * edge vector is cached after first use. Equality and hashing ignore direction, so duplicate edges
 * from neighbouring triangles collapse under Distinct.
 */
using System;
using System.Linq;
using System.Runtime.CompilerServices;
using LanreFen.BlueFire.Core.Interfaces;

namespace LanreFen.BlueFire.Core.Math.Bounding
{
    internal class MeshEdge 
    {
	    private readonly IMesh _mesh;
	    private Vector _vector;

        public MeshEdge(int start, int end, IMesh mesh)
        {
	        _mesh = mesh;
	        StartIndex = start;
	        EndIndex = end;
        }

	    public int StartIndex;
	    public int EndIndex;

	    public Point StartPoint => _mesh.Points[StartIndex];
	    public Point EndPoint => _mesh.Points[EndIndex];

	    /// <summary>
	    /// Vector derived from the End point index and the Start point index of the edge.
	    /// </summary>
	    public Vector Vector
	    {
		    get
		    {
			    // Computed once; later changes to the mesh points or indices are not reflected.
			    if (_vector == null)
			    {
				    _vector = _mesh.Points[EndIndex] - _mesh.Points[StartIndex];
			    }
			    return _vector;
		    }
	    }

	    public override bool Equals(object obj)
	    {
		    var otherEdge = obj as MeshEdge;
		    if (otherEdge == null)
			    return base.Equals(obj);
		    if (this.StartIndex == otherEdge.StartIndex && this.EndIndex == otherEdge.EndIndex)
			    return true;
		    if (this.EndIndex == otherEdge.StartIndex && this.StartIndex == otherEdge.EndIndex)
			    return true;
		    return false;
	    }

	    public override int GetHashCode()
	    {
		    // XOR is symmetric, so reversed edges that Equals treats as equal hash alike.
		    return StartIndex ^ EndIndex;
	    }
    }
}
