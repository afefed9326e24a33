/*
 * Dense matrix of doubles kept in one flat array in column-major order, with factories that build
 * it from flat arrays, a diagonal, the identity or a cross-product pattern. Every element read and
 * write goes through the two-index indexer, which maps (row, column) to a slot in that array; the
 * internal flat indexer lets + and - walk the storage directly. Products, sums, transposes and
 * sub-matrix reads allocate new matrices, while Clear, CopyTo and the Set methods write into
 * existing storage. JSON serialization works on the three private fields.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using Newtonsoft.Json;

namespace LanreFen.BlueFire.Core.Math
{
    [Serializable]
    [JsonObject(MemberSerialization.Fields)]
    public class Matrix
    {
        /// <summary>
        /// Column-major storage: element (r, c) sits at c * RowCount + r. It normally holds rows *
        /// columns values, but the array-taking constructor keeps whatever length it is given.
        /// </summary>
        [JsonProperty] private readonly double[] _data;
        [JsonProperty] private readonly int _columnCount;
        [JsonProperty] private readonly int _rowCount;

        /// <summary>
        /// Reads the input in order, filling column 0 top to bottom, then column 1, and so on. For
        /// a 2x2 matrix with (1, 2, 3, 4), the first column is 1, 2 and the second is 3, 4. The
        /// input needs at least row * column values, and any extra values are ignored.
        /// </summary>
        public static Matrix CreateFromColumnMajorArray(int row, int column, params double[] array)
        {
            var m = new Matrix(row, column);
            var arrayInd = 0;
            for (var i = 0; i < column; ++i)
                for (var j = 0; j < row; ++j)
                    m[j, i] = array[arrayInd++];
            return m;
        }

        /// <summary>
        /// Reads the input row by row, so the same (1, 2, 3, 4) gives rows [1, 2] and [3, 4], the
        /// transpose of the column-major result. Storage stays column-major either way.
        /// </summary>
        public static Matrix CreateFromRowMajorArray(int row, int column, params double[] array)
        {
            var m = new Matrix(row, column);
            var arrayInd = 0;
            for (var i = 0; i < row; ++i)
                for (var j = 0; j < column; ++j)
                    m[i, j] = array[arrayInd++];
            return m;
        }

        /// <summary>
        /// Square matrix of size diagonal.Count; the off-diagonal entries keep the zeros of the
        /// freshly allocated array.
        /// </summary>
        public static Matrix CreateFromDiagonal(GenericVector diagonal)
        {
            var m = new Matrix(diagonal.Count);
            for (var i = 0; i < diagonal.Count; ++i)
                m[i, i] = diagonal[i];
            return m;
        }

        public static Matrix CreateIdentity(int n)
        {
            var m = new Matrix(n);
            for (var i = 0; i < n; ++i)
                m[i, i] = 1;
            return m;
        }

        /// <summary>
        /// Cross-product matrix: multiplying it by w gives vector × w. Only the six off-diagonal
        /// entries of the top-left 3x3 are set, so vector.Count must be at least 3.
        /// </summary>
        public static Matrix CreateSkewSymmetric(Vector vector)
        {
            return new Matrix(vector.Count)
            {
                [0, 1] = -vector.Z,
                [0, 2] = vector.Y,
                [1, 0] = vector.Z,
                [1, 2] = -vector.X,
                [2, 0] = -vector.Y,
                [2, 1] = vector.X
            };
        }

        public Matrix()
        {
        }

        public Matrix(int n) : this(n, n)
        {
        }

        public Matrix(int rows, int columns)
        {
            _rowCount = rows;
            _columnCount = columns;
            _data = new double[rows * columns];
        }

        /// <summary>
        /// Goes through the array constructor with reuse false, so the new matrix gets its own copy
        /// of the values.
        /// </summary>
        public Matrix(Matrix matrix) : this(matrix.RowCount, matrix.ColumnCount, matrix._data, false)
        {
        }

        /// <summary>
        /// With reuse true, the caller's array becomes the storage, and later writes through either
        /// reference show in both. With reuse false, the values are copied. The array length is not
        /// compared with rows * columns.
        /// </summary>
        public Matrix(int rows, int columns, double[] matrix, bool reuse = false)
        {
            _rowCount = rows;
            _columnCount = columns;
            if (reuse)
            {
                _data = matrix;
                return;
            }

            _data = new double[matrix.Length];
            for (var i = 0; i < matrix.Length; i++)
                _data[i] = matrix[i];
        }

        public int RowCount => _rowCount;

        public int ColumnCount => _columnCount;

        /// <summary>
        /// True only when the storage holds more than one element.
        /// </summary>
        public bool HasValues => _data.Length > 1;

        public bool HasNaN => _data.Any(double.IsNaN);

        /// <summary>
        /// Returns the live backing array, not a copy, so writing into it changes this matrix.
        /// </summary>
        public double[] GetAsColMajorArray()
        {
            return _data;
        }

        public double[,] GetAsMultiDimensionalArray()
        {
            var result = new double[RowCount, ColumnCount];
            for (var i = 0; i < RowCount; ++i)
            {
                for (var j = 0; j < ColumnCount; ++j)
                    result[i, j] = this[i, j];
            }

            return result;
        }

        /// <summary>
        /// Takes the Lp norm of each column, raises it to the power q, sums those results and takes
        /// the q-th root. For [[1,2],[3,4]] with p = q = 2, the column sums are 1+9 = 10 and 4+16 =
        /// 20, each is raised to 2/2 = 1, the total is 30, and the result is sqrt(30) ≈ 5.48 (the
        /// Frobenius norm).
        /// </summary>
        public double LpqNorm(int p, int q)
        {
            var result = 0.0;

            // Sum the Lp along columns
            for (var column = 0; column < ColumnCount; column++)
            {
                var columnNorm = 0.0;
                for (var row = 0; row < RowCount; row++)
                    columnNorm += BfMath.Pow(BfMath.Abs(this[row, column]), p);
                result += BfMath.Pow(columnNorm, (double) q / p);
            }

            // Return the Lq norm
            return BfMath.Pow(result, 1.0 / q);
        }

        /// <summary>
        /// Has length min(RowCount, ColumnCount), so a 2x3 matrix gives two entries.
        /// </summary>
        public GenericVector Diagonal()
        {
            var minSize = BfMath.Min(RowCount, ColumnCount);
            var result = new GenericVector(minSize);
            for (var i = 0; i < minSize; ++i)
                result[i] = this[i, i];
            return result;
        }

        /// <summary>
        /// Writes one bracketed, comma-separated row per line, each ending with
        /// Environment.NewLine.
        /// </summary>
        public override string ToString()
        {
            var s = string.Empty;
            for (var i = 0; i < RowCount; ++i)
            {
                s += "[";
                for (var j = 0; j < ColumnCount - 1; ++j)
                {
                    s += this[i, j] + ", ";
                }

                s += this[i, ColumnCount - 1] + "]" + Environment.NewLine;
            }

            return s;
        }

        /// <summary>
        /// Copies raw storage without comparing shapes. other must have at least as many elements,
        /// and a different shape reinterprets the same column-major sequence.
        /// </summary>
        public void CopyTo(Matrix other)
        {
            _data.CopyTo(other._data, 0);
        }

        public Matrix Clone()
        {
            return new Matrix(this);
        }

        public Matrix Transpose()
        {
            var result = new Matrix(ColumnCount, RowCount);
            for (var i = 0; i < RowCount; ++i)
            {
                for (var j = 0; j < ColumnCount; ++j)
                    result[j, i] = this[i, j];
            }

            return result;
        }

        public void Clear()
        {
            for (var i = 0; i < _data.Length; ++i)
                _data[i] = 0.0;
        }

        #region Sub-matrix access

        /// <summary>
        /// Both end indices are inclusive: (1, 0, 2, 1) on a 3x3 matrix returns the 2x2 block of
        /// rows 1–2 and columns 0–1.
        /// </summary>
        public Matrix GetSubMatrix(int rowStart, int columnStart, int rowEnd, int columnEnd)
        {
            var result = new Matrix(rowEnd - rowStart + 1, columnEnd - columnStart + 1);

            var row = 0;
            for (var i = rowStart; i <= rowEnd; ++i)
            {
                var column = 0;
                for (var j = columnStart; j <= columnEnd; ++j)
                    result[row, column++] = this[i, j];
                row++;
            }

            return result;
        }

        /// <summary>
        /// Runs to the bottom-right corner.
        /// </summary>
        public Matrix GetSubMatrix(int rowStart, int columnStart)
        {
            return GetSubMatrix(rowStart, columnStart, RowCount - 1, ColumnCount - 1);
        }

        /// <summary>
        /// Places matrix with its top-left at (rowStart, columnStart); the block must fit inside
        /// this matrix or the indexer throws.
        /// </summary>
        public void SetSubMatrix(int rowStart, int columnStart, Matrix matrix)
        {
            for (var i = 0; i < matrix.RowCount; ++i)
            {
                for (var j = 0; j < matrix.ColumnCount; ++j)
                    this[i + rowStart, j + columnStart] = matrix[i, j];
            }
        }

        /// <summary>
        /// Each vector overload writes its entries down a single column, starting at (rowStart,
        /// columnStart).
        /// </summary>
        public void SetSubMatrix(int rowStart, int columnStart, GenericVector vector)
        {
            for (var i = 0; i < vector.Count; ++i)
                this[i + rowStart, columnStart] = vector[i];
        }

        public void SetSubMatrix(int rowStart, int columnStart, NormalVector vector)
        {
            for (var i = 0; i < vector.Count; ++i)
                this[i + rowStart, columnStart] = vector[i];
        }

        public void SetSubMatrix(int rowStart, int columnStart, Vector vector)
        {
            for (var i = 0; i < vector.Count; ++i)
                this[i + rowStart, columnStart] = vector[i];
        }

        public GenericVector Row(int row)
        {
            var result = new GenericVector(ColumnCount);
            for (var i = 0; i < ColumnCount; ++i)
                result[i] = this[row, i];
            return result;
        }

        /// <summary>
        /// Reads ColumnCount entries from vector, so it needs at least that many.
        /// </summary>
        public void SetRow(int row, GenericVector vector)
        {
            for (var i = 0; i < ColumnCount; ++i)
                this[row, i] = vector[i];
        }

        public GenericVector Column(int column)
        {
            var result = new GenericVector(RowCount);
            for (var i = 0; i < RowCount; ++i)
                result[i] = this[i, column];
            return result;
        }

        public void SetColumn(int column, GenericVector vector)
        {
            for (var i = 0; i < RowCount; ++i)
                this[i, column] = vector[i];
        }

        /// <summary>
        /// Keeps the shape and copies only the main diagonal; every other entry stays zero.
        /// </summary>
        public Matrix GetDiagonalMatrix()
        {
            var result = new Matrix(RowCount, ColumnCount);
            for (var i = 0; i < BfMath.Min(RowCount, ColumnCount); ++i)
                result[i, i] = this[i, i];
            return result;
        }

        public GenericVector GetDiagonalVector()
        {
            var result = new GenericVector(BfMath.Min(RowCount, ColumnCount));
            for (var i = 0; i < BfMath.Min(RowCount, ColumnCount); ++i)
                result[i] = this[i, i];
            return result;
        }

        #endregion

        #region Operators

        /// <summary>
        /// Standard row-by-column product. The inner loop runs to a.ColumnCount, so b.RowCount must
        /// equal it.
        /// </summary>
        public static Matrix operator *(Matrix a, Matrix b)
        {
            var result = new Matrix(a.RowCount, b.ColumnCount);
            for (var i = 0; i < a.RowCount; ++i)
            {
                for (var j = 0; j < b.ColumnCount; ++j)
                {
                    var buffer = 0.0;
                    for (var k = 0; k < a.ColumnCount; ++k)
                        buffer += a[i, k] * b[k, j];
                    result[i, j] = buffer;
                }
            }

            return result;
        }

        /// <summary>
        /// Adds over the flat storage using a's shape, so b must have the same dimensions for the
        /// column-major positions to line up.
        /// </summary>
        public static Matrix operator +(Matrix a, Matrix b)
        {
            var result = new Matrix(a.RowCount, a.ColumnCount);
            for (var i = 0; i < a._data.Length; ++i)
                result[i] = a[i] + b[i];
            return result;
        }

        public static Matrix operator -(Matrix a, Matrix b)
        {
            var result = new Matrix(a.RowCount, a.ColumnCount);
            for (var i = 0; i < a._data.Length; ++i)
                result[i] = a[i] - b[i];
            return result;
        }

        /// <summary>
        /// Scales every element; the two scalar-product operators give identical results.
        /// </summary>
        public static Matrix operator *(Matrix a, double b)
        {
            var result = new Matrix(a.RowCount, a.ColumnCount);
            for (var i = 0; i < a.RowCount; ++i)
            {
                for (var j = 0; j < a.ColumnCount; ++j)
                    result[i, j] = a[i, j] * b;
            }

            return result;
        }

        public static Matrix operator *(double b, Matrix a)
        {
            var result = new Matrix(a.RowCount, a.ColumnCount);
            for (var i = 0; i < a.RowCount; ++i)
            {
                for (var j = 0; j < a.ColumnCount; ++j)
                    result[i, j] = a[i, j] * b;
            }

            return result;
        }

        /// <summary>
        /// Result length is a.RowCount. Each entry accumulates row i of a dotted with b, so b needs
        /// at least a.ColumnCount entries.
        /// </summary>
        public static GenericVector operator *(Matrix a, GenericVector b)
        {
            var result = new GenericVector(a.RowCount);
            for (var i = 0; i < a.RowCount; ++i)
            {
                for (var j = 0; j < a.ColumnCount; ++j)
                    result[i] += a[i, j] * b[j];
            }

            return result;
        }

        #endregion

        #region Indexer & property

        /// <summary>
        /// Column-major mapping: in a 3x2 matrix, (1, 0) reads slot 1 and (0, 1) reads slot 3.
        /// </summary>
        public double this[int row, int column]
        {
            get => _data[column * RowCount + row];
            set => _data[column * RowCount + row] = value;
        }

        /// <summary>
        /// Flat access to storage, used by + and - to skip the row/column arithmetic.
        /// </summary>
        internal double this[int arrayIndex]
        {
            get => _data[arrayIndex];
            set => _data[arrayIndex] = value;
        }

        #endregion
    }
}
