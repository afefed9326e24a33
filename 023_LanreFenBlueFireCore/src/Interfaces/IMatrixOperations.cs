/*
 * Operations on one matrix: Determinante, an eigen decomposition returned through out parameters,
 * the inverse and the pseudo-inverse.
 */
using LanreFen.BlueFire.Core.Math;

namespace LanreFen.BlueFire.Core.Interfaces
{
    public interface IMatrixOperations
    {
        double Determinante();

        void GetEigenDecomposition
        (
            out GenericVector eigenValues,
            out Matrix eigenVectors
        );

        Matrix Inverse();

        Matrix PseudoInverse();
    }
}
