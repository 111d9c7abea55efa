// Stand-in for Inventor's API: transient geometry (points, vectors, matrices) doing real arithmetic.
using System;

namespace Inventor
{
    public partial class TransientGeometry : InventorObject
    {
        public Point CreatePoint(double x = 0, double y = 0, double z = 0) => new Point(x, y, z);
        public Point2d CreatePoint2d(double x = 0, double y = 0) => new Point2d(x, y);
        public Vector CreateVector(double x = 0, double y = 0, double z = 0) => new Vector(x, y, z);
        public UnitVector CreateUnitVector(double x = 0, double y = 0, double z = 1) => new UnitVector(x, y, z);
        public Matrix CreateMatrix() => new Matrix();
    }

    public partial class Point : InventorObject
    {
        public Point(double x, double y, double z) { X = x; Y = y; Z = z; }
        public double X { get; set; }
        public double Y { get; set; }
        public double Z { get; set; }
        public double DistanceTo(Point p) => Math.Sqrt((X - p.X) * (X - p.X) + (Y - p.Y) * (Y - p.Y) + (Z - p.Z) * (Z - p.Z));
        public Vector VectorTo(Point p) => new Vector(p.X - X, p.Y - Y, p.Z - Z);
        public void TranslateBy(Vector v) { X += v.X; Y += v.Y; Z += v.Z; }
        public Point Copy() => new Point(X, Y, Z);
        public void TransformBy(Matrix m)
        {
            double x = m.Cell(1, 1) * X + m.Cell(1, 2) * Y + m.Cell(1, 3) * Z + m.Cell(1, 4);
            double y = m.Cell(2, 1) * X + m.Cell(2, 2) * Y + m.Cell(2, 3) * Z + m.Cell(2, 4);
            double z = m.Cell(3, 1) * X + m.Cell(3, 2) * Y + m.Cell(3, 3) * Z + m.Cell(3, 4);
            X = x; Y = y; Z = z;
        }
        public bool IsEqualTo(Point p, double tolerance = 1e-8) => DistanceTo(p) <= tolerance;
    }

    public partial class Point2d : InventorObject
    {
        public Point2d(double x, double y) { X = x; Y = y; }
        public double X { get; set; }
        public double Y { get; set; }
    }

    public partial class Vector : InventorObject
    {
        public Vector(double x, double y, double z) { X = x; Y = y; Z = z; }
        public double X { get; set; }
        public double Y { get; set; }
        public double Z { get; set; }
        public double Length => Math.Sqrt(X * X + Y * Y + Z * Z);
        public double DotProduct(Vector v) => X * v.X + Y * v.Y + Z * v.Z;
        public Vector CrossProduct(Vector v) => new Vector(Y * v.Z - Z * v.Y, Z * v.X - X * v.Z, X * v.Y - Y * v.X);
        public void ScaleBy(double f) { X *= f; Y *= f; Z *= f; }
        public void Normalize() { double l = Length; if (l > 0) ScaleBy(1 / l); }
        public Vector Copy() => new Vector(X, Y, Z);
        public UnitVector AsUnitVector() => new UnitVector(X, Y, Z);
        public bool IsParallelTo(Vector v, double tolerance = 1e-8) => CrossProduct(v).Length <= tolerance * Length * v.Length;
        public bool IsPerpendicularTo(Vector v, double tolerance = 1e-8) => Math.Abs(DotProduct(v)) <= tolerance * Length * v.Length;
        public void TransformBy(Matrix m)
        {
            double x = m.Cell(1, 1) * X + m.Cell(1, 2) * Y + m.Cell(1, 3) * Z;
            double y = m.Cell(2, 1) * X + m.Cell(2, 2) * Y + m.Cell(2, 3) * Z;
            double z = m.Cell(3, 1) * X + m.Cell(3, 2) * Y + m.Cell(3, 3) * Z;
            X = x; Y = y; Z = z;
        }
    }

    public partial class UnitVector : Vector
    {
        public UnitVector(double x, double y, double z) : base(x, y, z) { Normalize(); }
        public Vector AsVector() => new Vector(X, Y, Z);
    }

    /// <summary>A 4x4 transformation matrix, 1-based cells, identity when new.</summary>
    public partial class Matrix : InventorObject
    {
        private readonly double[,] c = new double[4, 4];
        public Matrix() { SetToIdentity(); }
        /// <summary>
        /// Cell can only be read in this stub, unlike Inventor, where Matrix.Cell(row, column) can
        /// also be set.
        /// </summary>
        public double Cell(int row, int col) => c[row - 1, col - 1];
        public void SetToIdentity() { for (int i = 0; i < 4; i++) for (int j = 0; j < 4; j++) c[i, j] = i == j ? 1 : 0; }
        public Vector Translation
        {
            get => new Vector(c[0, 3], c[1, 3], c[2, 3]);
            set { c[0, 3] = value.X; c[1, 3] = value.Y; c[2, 3] = value.Z; }
        }
        public void SetTranslation(Vector v, bool resetRotation = false) { if (resetRotation) SetToIdentity(); Translation = v; }
        public void PreMultiplyBy(Matrix m) => Assign(Multiply(m, this));
        public Matrix Copy() { var m = new Matrix(); m.Assign(this); return m; }
        /// <summary>
        /// Inventor's Matrix.Invert inverts any invertible matrix, while here a matrix that scales
        /// or shears gets a result that is not its inverse.
        /// </summary>
        public void Invert()
        {
            // Rigid transforms only: the inverse rotation is the transpose.
            var r = new Matrix();
            for (int i = 0; i < 3; i++) for (int j = 0; j < 3; j++) r.c[i, j] = c[j, i];
            for (int i = 0; i < 3; i++) r.c[i, 3] = -(r.c[i, 0] * c[0, 3] + r.c[i, 1] * c[1, 3] + r.c[i, 2] * c[2, 3]);
            Assign(r);
        }
        private void Assign(Matrix m) { for (int i = 0; i < 4; i++) for (int j = 0; j < 4; j++) c[i, j] = m.c[i, j]; }
        private static Matrix Multiply(Matrix a, Matrix b)
        {
            var r = new Matrix();
            for (int i = 0; i < 4; i++) for (int j = 0; j < 4; j++)
            {
                double s = 0;
                for (int k = 0; k < 4; k++) s += a.c[i, k] * b.c[k, j];
                r.c[i, j] = s;
            }
            return r;
        }
    }
}
