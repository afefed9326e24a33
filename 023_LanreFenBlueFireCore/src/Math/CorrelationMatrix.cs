/*
 * Extends Matrix with one name string per column, kept in a private array that Newtonsoft.Json
 * serializes in opt-in mode. Every constructor fills that array, so Descriptors is never null
 * unless null names are passed.
 */
using Newtonsoft.Json;
using System;

namespace LanreFen.BlueFire.Core.Math
{
    [Serializable]
    [JsonObject(MemberSerialization.OptIn)]
    public class CorrelationMatrix : Matrix
    {
        [JsonProperty]
        private readonly string[] _descriptors;

        #region Constructors
        public CorrelationMatrix()
        {
            _descriptors = new string[0];
        }
        public CorrelationMatrix(int n) : base(n)
        {
            _descriptors = new string[n];
        }
        public CorrelationMatrix(Matrix matrix) : base(matrix)
        {
            _descriptors = new string[matrix.ColumnCount];
        }
        /// <summary>
        /// The caller's array is stored directly, so later changes to it show through Descriptors.
        /// </summary>
        public CorrelationMatrix(Matrix matrix, string[] names) : base(matrix)
        {
            _descriptors = names;
        }
        #endregion
        public string[] Descriptors => _descriptors;

        /// <summary>
        /// Subtracts the given matrix from this one and returns the Lpq norm of the difference,
        /// passing p and q through unchanged.
        /// </summary>
        public double LpqDistanceTo(int p, int q, Matrix matrix)
        {
            return (this - matrix).LpqNorm(p, q);
        }
    }
}
