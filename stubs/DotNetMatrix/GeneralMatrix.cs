// Stands in for DotNetMatrix.GeneralMatrix (the JAMA port): the members 008's TwPolynomialTransform
// and modAssist.Affine call, computed with MathNet.Numerics.
using System;
using MathNet.Numerics.LinearAlgebra;

namespace DotNetMatrix
{
    public class GeneralMatrix
    {
        private readonly Matrix<double> _m;

        private GeneralMatrix(Matrix<double> m) { _m = m; }

        /// <summary>A rows × cols matrix of zeros.</summary>
        public GeneralMatrix(int rows, int cols) { _m = Matrix<double>.Build.Dense(rows, cols); }

        public int RowDimension => _m.RowCount;
        public int ColumnDimension => _m.ColumnCount;

        public double GetElement(int i, int j) => _m[i, j];
        public void SetElement(int i, int j, double s) => _m[i, j] = s;

        public GeneralMatrix Transpose() => new GeneralMatrix(_m.Transpose());
        public GeneralMatrix Multiply(GeneralMatrix b) => new GeneralMatrix(_m * b._m);
        public GeneralMatrix Subtract(GeneralMatrix b) => new GeneralMatrix(_m - b._m);
        public double Determinant() => _m.Determinant();

        /// <summary>The inverse of a square matrix (least-squares solution otherwise), as JAMA's.</summary>
        public GeneralMatrix Inverse()
        {
            if (_m.RowCount == _m.ColumnCount) return new GeneralMatrix(_m.Inverse());
            return new GeneralMatrix(_m.QR().Solve(Matrix<double>.Build.DenseIdentity(_m.RowCount)));
        }

        /// <summary>The elements as rows of a jagged array (a copy).</summary>
        public double[][] Array => _m.ToRowArrays();
    }
}
