using System;

namespace CCDCatImgLib
{
    namespace Math3D
    {
        /// <summary>
        /// 3D transformations in R4
        /// </summary>
        /// 
        public partial class Matrix3D
        {
            /// <summary>
            /// Storage for a 4x4 matrix used with row vectors: a point is multiplied as p*M, rows
            /// 0-2 hold the linear part and row 3 holds the translation.
            /// </summary>
            private double[,] m;
            /// <summary>
            /// Matrix values
            /// </summary>
            public double[,] M
            {
                get { return m; }
                set { m = value; }
            }
            /// <summary>
            /// Matrix constructor, dimension 4x4, all values zero except m[3,3]=1
            /// </summary>
            public Matrix3D()
            {
                // Starts as all zeros except m[3,3]=1, so a new matrix maps every point to the
                // origin plus zero translation, not to itself. Use Identity() when a neutral
                // matrix is needed.
                m = new double[4, 4];
                m[0, 0] = 0; m[0, 1] = 0; m[0, 2] = 0; m[0, 3] = 0;
                m[1, 0] = 0; m[1, 1] = 0; m[1, 2] = 0; m[1, 3] = 0;
                m[2, 0] = 0; m[2, 1] = 0; m[2, 2] = 0; m[2, 3] = 0;
                m[3, 0] = 0; m[3, 1] = 0; m[3, 2] = 0; m[3, 3] = 1;
            }
            /// <summary>
            /// Constructor from an array of matrix values
            /// </summary>
            /// <param name="M"></param>
            public Matrix3D(double[,] M)
            {
                if (M.Length == 9 && M.GetLength(0) == 3 && M.GetLength(1) == 3)
                {
                    m = new double[4, 4];
                    m[0, 0] = M[0, 0]; m[0, 1] = M[0, 1]; m[0, 2] = M[0, 2]; m[0, 3] = 0;
                    m[1, 0] = M[1, 0]; m[1, 1] = M[1, 1]; m[1, 2] = M[1, 2]; m[1, 3] = 0;
                    m[2, 0] = M[2, 0]; m[2, 1] = M[2, 1]; m[2, 2] = M[2, 2]; m[2, 3] = 0;
                    m[3, 0] = 0; m[3, 1] = 0; m[3, 2] = 0; m[3, 3] = 1;
                }
            }
            /// <summary>
            /// Constructor with asingment of all matrix values
            /// </summary>
            /// <param name="m00">Value of m[0,0]</param>
            /// <param name="m01">Value of m[0,1]</param>
            /// <param name="m02">Value of m[0,2]</param>
            /// <param name="m10">Value of m[1,0]</param>
            /// <param name="m11">Value of m[1,1]</param>
            /// <param name="m12">Value of m[1,2]</param>
            /// <param name="m20">Value of m[2,0]</param>
            /// <param name="m21">Value of m[2,1]</param>
            /// <param name="m22">Value of m[2,2]</param>
            public Matrix3D(double m00, double m01, double m02,
                            double m10, double m11, double m12,
                            double m20, double m21, double m22)
            {
                // Only the 3x3 linear part is taken from the arguments. Column 3 and row 3 are
                // reset so the matrix has no translation and m[3,3] stays 1.
                m = new double[4, 4];
                m[0, 0] = m00; m[0, 1] = m01; m[0, 2] = m02; m[0, 3] = 0;
                m[1, 0] = m10; m[1, 1] = m11; m[1, 2] = m12; m[1, 3] = 0;
                m[2, 0] = m20; m[2, 1] = m21; m[2, 2] = m22; m[2, 3] = 0;
                m[3, 0] = 0; m[3, 1] = 0; m[3, 2] = 0; m[3, 3] = 1;
            }
            /// <summary>
            /// Assign new values to Matrix
            /// </summary>
            /// <param name="M"></param>
            public virtual void Asign(double[,] M)
            {
                if (M.Length == 9 && M.GetLength(0) == 3 && M.GetLength(1) == 3)
                {
                    m[0, 0] = M[0, 0]; m[0, 1] = M[0, 1]; m[0, 2] = M[0, 2]; m[0, 3] = 0;
                    m[1, 0] = M[1, 0]; m[1, 1] = M[1, 1]; m[1, 2] = M[1, 2]; m[1, 3] = 0;
                    m[2, 0] = M[2, 0]; m[2, 1] = M[2, 1]; m[2, 2] = M[2, 2]; m[2, 3] = 0;
                    m[3, 0] = 0; m[3, 1] = 0; m[3, 2] = 0; m[3, 3] = 1;
                }
            }
            /// <summary>
            /// Assign new values to matrix and ad to M[3][3]=1
            /// </summary>
            /// <param name="m00">Value of m[0,0]</param>
            /// <param name="m01">Value of m[0,1]</param>
            /// <param name="m02">Value of m[0,2]</param>
            /// <param name="m10">Value of m[1,0]</param>
            /// <param name="m11">Value of m[1,1]</param>
            /// <param name="m12">Value of m[1,2]</param>
            /// <param name="m20">Value of m[2,0]</param>
            /// <param name="m21">Value of m[2,1]</param>
            /// <param name="m22">Value of m[2,2]</param>
            public virtual void Asign(double m00, double m01, double m02,
                                      double m10, double m11, double m12,
                                      double m20, double m21, double m22)
            {
                // Overwrites the whole 4x4 array, which also discards any translation in row 3.
                m[0, 0] = m00; m[0, 1] = m01; m[0, 2] = m02; m[0, 3] = 0;
                m[1, 0] = m10; m[1, 1] = m11; m[1, 2] = m12; m[1, 3] = 0;
                m[2, 0] = m20; m[2, 1] = m21; m[2, 2] = m22; m[2, 3] = 0;
                m[3, 0] = 0; m[3, 1] = 0; m[3, 2] = 0; m[3, 3] = 1;
            }
            /// <summary>
            /// Assign matrix M to current matrix
            /// </summary>
            /// <param name="M"></param>
            public virtual void Asign(Matrix3D M)
            {
                // Copies the array reference, not the values, so both matrices then share one
                // array and later changes through either one show up in both.
                m = M.m;
            }
            /// <summary>
            /// Multiply the matrix by scalar
            /// </summary>
            /// <param name="scale">Esale</param>
            public void ScalarMultiply(double scale)
            {
                // Scales only the 3x3 linear part; the translation row and m[3,3] keep their
                // values.
                m[0, 0] *= scale; m[0, 1] *= scale; m[0, 2] *= scale;
                m[1, 0] *= scale; m[1, 1] *= scale; m[1, 2] *= scale;
                m[2, 0] *= scale; m[2, 1] *= scale; m[2, 2] *= scale;
            }
            /// <summary>
            /// Make a multiplication T=V*this. 
            /// Giving V=(v1,v2,v3) this method obtain T=(v1,v2,v3)*this=T=(v1',v2',v3')
            /// </summary>
            /// <param name="M">Matrix by what multiply</param>
            public void Multiply(Matrix3D M)
            {
                Multiply(M, multorder.left);
            }
            /// <summary>
            /// Obtin the translation of the point P to a new coordinates system 
            /// </summary>
            /// <param name="M">TransfereMatrix</param>
            /// <param name="p">Point to transfer</param>
            /// <param name="outP">Point p projected</param>
            public void Multiply(Matrix3D M, Point3D p, ref Point3D outP)
            {
                // Row-vector convention: the point is treated as (X, Y, Z, 1), so row 3 of M is
                // added as a translation. The U of p is never read, and outP must already exist
                // because only its fields are set.
                outP.X = p.X * M.m[0, 0] + p.Y * M.m[1, 0] + p.Z * M.m[2, 0] + M.m[3, 0];
                outP.Y = p.X * M.m[0, 1] + p.Y * M.m[1, 1] + p.Z * M.m[2, 1] + M.m[3, 1];
                outP.Z = p.X * M.m[0, 2] + p.Y * M.m[1, 2] + p.Z * M.m[2, 2] + M.m[3, 2];
            }
            public enum multorder { left, right }
            /// <summary>
            /// Translation Matrix defined by the translation vector
            /// </summary>
            /// <param name="M"></param>
            /// <param name="p"></param>
            public void TranslateMatrix(ref Matrix3D M, Point3D p)
            {
                // Replaces the caller's reference with a new matrix, so any matrix passed in is
                // left unchanged. Only the translation row differs from identity.
                M = Identity();
                M.m[3, 0] = p.X;
                M.m[3, 1] = p.Y;
                M.m[3, 2] = p.Z;
            }
            public void ScaleMatrix(ref Matrix3D M, Point3D p)
            {
                // The diagonal takes the scale factors, so a component given as 0 collapses that
                // axis.
                M = Identity();
                M.m[0, 0] = p.X;
                M.m[1, 1] = p.Y;
                M.m[2, 2] = p.Z;
            }
            public void RotateXMatrix(ref Matrix3D M, double angle)
            {
                // Angle is in radians. With the p*M convention used by Multiply, this gives y' =
                // y*c - z*s and z' = y*s + z*c.
                double c = Math.Cos(angle);
                double s = Math.Sin(angle);
                M = Identity();
                M.m[1, 1] = c; M.m[1, 2] = s;
                M.m[2, 1] = -s; M.m[2, 2] = c;            // rowmajor 3x3 version
            }
            public void RotateYMatrix(ref Matrix3D M, double angle)
            {
                // Angle is in radians. With p*M this gives x' = x*c - z*s and z' = x*s + z*c.
                double c = Math.Cos(angle);
                double s = Math.Sin(angle);
                M = Identity();
                M.m[0, 0] = c; M.m[0, 2] = s;
                M.m[2, 0] = -s; M.m[2, 2] = c;           // rowmajor 3x3 version
            }
            public void RotateZMatrix(ref Matrix3D M, double angle)
            {
                // Angle is in radians. With p*M this gives x' = x*c + y*s and y' = -x*s + y*c.
                double c = Math.Cos(angle);
                double s = Math.Sin(angle);
                M = Identity();
                M.m[0, 0] = c; M.m[0, 1] = -s;
                M.m[1, 0] = s; M.m[1, 1] = c;             // rowmajor 3x3 version
            }

            /// <summary>
            /// Scales each of the three rows of the linear part to unit length, one row at a time.
            /// Nothing makes the rows orthogonal, and a row of all zeros becomes NaN because
            /// Vector3D.Normalize divides by its length.
            /// </summary>
            public void Normalize()
            {
                Vector3D v1 = new Vector3D(); Vector3D v2 = new Vector3D(); Vector3D v3 = new Vector3D();
                v1.V.X = m[0, 0];
                v1.V.Y = m[0, 1];
                v1.V.Z = m[0, 2];
                v2.V.X = m[1, 0];
                v2.V.Y = m[1, 1];
                v2.V.Z = m[1, 2];
                v3.V.X = m[2, 0];
                v3.V.Y = m[2, 1];
                v3.V.Z = m[2, 2];

                // Each row is normalised on its own copy, so the order of the three calls does not
                // matter.
                v1.Normalize(); v2.Normalize(); v3.Normalize();
                  
                m[0, 0] = v1.V.X;
                m[0, 1] = v1.V.Y; 
                m[0, 2] = v1.V.Z;
                m[1, 0] = v2.V.X;
                m[1, 1] = v2.V.Y;
                m[1, 2] = v2.V.Z;
                m[2, 0] = v3.V.X;
                m[2, 1] = v3.V.Y;
                m[2, 2] = v3.V.Z;
                  
            }

            /// <summary>
            /// Returns a new matrix and leaves this instance untouched, which is why the Rotate,
            /// Scale and Translate helpers assign its result.
            /// </summary>
            public Matrix3D Identity()
            {
                return new Matrix3D(1, 0, 0, 0, 1, 0, 0, 0, 1);
            }

            /// <summary>
            /// Cofactor expansion of the 3x3 linear part only; row 3 and column 3 play no part. For
            /// example, diag(2,3,4) gives 24.
            /// </summary>
            public double Determinant()
            {
                double det = 0;
                det = m[0, 0] * m[1, 1] * m[2, 2] + m[0, 1] * m[1, 2] * m[2, 0] + m[1, 0] * m[2, 1] * m[0, 2]
                    - m[0, 2] * m[1, 1] * m[2, 0] - m[0, 1] * m[1, 0] * m[2, 2] - m[1, 2] * m[2, 1] * m[0, 0]; 
                return (det);
            }

            /// <summary>
            /// The result is built from 2x2 minors divided by the determinant, so a singular matrix
            /// (det = 0) gives infinities or NaN rather than an exception. The translation row of
            /// the result stays zero.
            /// </summary>
            public Matrix3D Inverse()
            {
            Matrix3D res = new Matrix3D(0,0,0,0,0,0,0,0,0);
            double det = Determinant(); 
            
            res.m[0,0] = (m[1,1]*m[2,2] - m[1,2]*m[2,1]) / det;
            res.m[0,1] =-(m[0,1]*m[2,2] - m[0,2]*m[2,1]) / det;
            res.m[0,2] = (m[0,1]*m[1,2] - m[0,2]*m[1,1]) / det;

            res.m[1, 0] =-(m[1, 0] * m[2, 2] - m[1, 2] * m[2, 0]) / det;
            res.m[1, 1] = (m[0, 0] * m[2, 2] - m[0, 2] * m[2, 0]) / det;
            res.m[1,2] =-(m[0,0]*m[1,2] - m[0,2]*m[1,0]) / det;
            
            res.m[2,0] = (m[1,0]*m[2,1] - m[1,1]*m[2,0]) / det;
            res.m[2,1] =-(m[0,0]*m[2,1] - m[0,1]*m[2,0]) / det;
            res.m[2,2] = (m[0,0]*m[1,1] - m[0,1]*m[1,0]) / det;

            return(res);
            }
        }

        /// <summary>
        /// Point in R4
        /// </summary>
        public class Point3D
        {
            /// <summary>
            /// U is the fourth homogeneous coordinate. Constructors and the three-argument Asign
            /// set it to 1.
            /// </summary>
            private double mX;
            private double mY;
            private double mZ;
            private double mU;
            /// <summary>
            /// Coordinate of the point in X axe
            /// </summary>
            public double X
            {
                get
                {
                    return mX;
                }
                set
                {
                    mX = value;
                }
            }
            /// <summary>
            /// Coordinate of the point in Y axe
            /// </summary>
            public double Y
            {
                get
                {
                    return mY;
                }
                set
                {
                    mY = value;
                }
            }
            /// <summary>
            /// Coordinate of the point in Z axe
            /// </summary>
            public double Z
            {
                get
                {
                    return mZ;
                }
                set
                {
                    mZ = value;
                }
            }
            /// <summary>
            /// Coordinate in R4, where a point=(x,y,z,u)
            /// </summary>
            public double U
            {
                get
                {
                    return mU;
                }
                set
                {
                    mU = value;
                }
            }
            /// <summary>
            /// Point constructor
            /// </summary>
            public Point3D()
            {
                mX = 0;
                mY = 0;
                mZ = 0;
                // U defaults to 1 so a point is treated as a position when used with 4x4 matrices.
                mU = 1;
            }
            public Point3D(double x, double y, double z)
            {
                mX = x;
                mY = y;
                mZ = z;
                mU = 1;
            }
            public Point3D(double x, double y, double z, double u)
            {
                mX = x;
                mY = y;
                mZ = z;
                mU = u;
            }
            /// <summary>
            /// Assing new cordinations to the point
            /// </summary>
            public virtual void Asign(double x, double y, double z)
            {
                mX = x;
                mY = y;
                mZ = z;
                // Resets U to 1 even if the point held another value.
                mU = 1;
            }
            /// <summary>
            /// Assing new cordinations to the point
            /// </summary>
            public virtual void Asign(double x, double y, double z, double u)
            {
                mX = x;
                mY = y;
                mZ = z;
                mU = u;
            }
            /// <summary>
            /// Assing new cordinations to the point
            /// </summary>
            public virtual void Asign(Point3D p)
            {
                mX = p.X;
                mY = p.Y;
                mZ = p.Z;
                mU = p.U;
            }
            /// <summary>
            /// Multiply the point for a scalar number
            /// </summary>
            /// <param name="scale">Scalar value</param>
            public void ScalarMultiply(double scale)
            {
                // U is not scaled, so the point stays a position with the same homogeneous weight.
                mX *= scale;
                mY *= scale;
                mZ *= scale;
            }
            /// <summary>
            /// Rotate the point in X axe
            /// </summary>
            /// <param name="angle">angle in rads</param>
            public void RotateX(double angle)
            {
                // The old coordinates are copied first because the second formula still needs the
                // old Y after mY has been overwritten. The same is done in RotateY and RotateZ.
                Point3D temp = new Point3D(mX, mY, mZ);
                double c = Math.Cos(angle);
                double s = Math.Sin(angle);
                // Angle is in radians, and the X coordinate is unchanged. For example, (0,1,0)
                // rotated by pi/2 becomes (0,0,1).
                mY = temp.Y * c - temp.Z * s;
                mZ = temp.Y * s + temp.Z * c;
            }
            /// <summary>
            /// Rotate the point in Y axe
            /// </summary>
            /// <param name="angle">angle in rads</param>
            public void RotateY(double angle)
            {
                // Angle is in radians, and the Y coordinate is unchanged. For example, (1,0,0)
                // rotated by pi/2 becomes (0,0,-1).
                Point3D temp = new Point3D(mX, mY, mZ);
                double c = Math.Cos(angle);
                double s = Math.Sin(angle);
                mX = temp.X * c + temp.Z * s;
                mZ = -temp.X * s + temp.Z * c;
            }
            /// <summary>
            /// Rotate the point in Z axe
            /// </summary>
            /// <param name="angle">angle in rads</param>
            public void RotateZ(double angle)
            {
                // Angle is in radians, and the Z coordinate is unchanged. For example, (1,0,0)
                // rotated by pi/2 becomes (0,1,0).
                Point3D temp = new Point3D(mX, mY, mZ);
                double c = Math.Cos(angle);
                double s = Math.Sin(angle);
                mX = temp.X * c - temp.Y * s;
                mY = temp.X * s + temp.Y * c;
            }
        }
        /// <summary>
        /// Vector in R4
        /// </summary>
        public class Vector3D
        {
            private Point3D v;
            /// <summary>
            /// Coordinates of the vector
            /// </summary>
            public Point3D V
            {
                get
                {
                    return v;
                }
                set
                {
                    v = value;
                }
            }
            /// <summary>
            /// Calculate the normal to the vector (module of the vector)
            /// </summary>
            public double Normal
            {
                get
                {
                    // Euclidean length of X, Y and Z; U is ignored. For example, (3,4,0) gives 5.
                    return Math.Sqrt(v.X * v.X + v.Y * v.Y + v.Z * v.Z);
                }
            }
            /// <summary>
            /// Direction of the vector into the 3-tuples
            /// </summary>
            public Point3D Direction
            {
                get
                {
                    // Returns the angles in radians between the vector and each axis (the arc
                    // cosines of the direction cosines). For example, (1,0,0) gives (0, pi/2,
                    // pi/2). A zero vector gives NaN in all three.
                    Point3D dir = new Point3D();
                    double n = Normal;
                    dir.X = Math.Acos(v.X / n);
                    dir.Y = Math.Acos(v.Y / n);
                    dir.Z = Math.Acos(v.Z / n);
                    return dir;
                }
            }
            /// <summary>
            /// Constructors
            /// </summary>
            public Vector3D()
            {
                v = new Point3D();
            }
            public Vector3D(Point3D p)
            {
                // Copies X, Y and Z into a new point, so the vector does not share storage with p.
                // U becomes 1.
                v = new Point3D(p.X, p.Y, p.Z);
            }
            /// <summary>
            /// Normalize the vector
            /// </summary>
            public void Normalize()
            {
                // A zero-length vector gives an infinite factor, and the components become NaN.
                double normal = 1.0 / Normal;
                v.X *= normal;
                v.Y *= normal;
                v.Z *= normal;
            }
            /// <summary>
            /// Sum a new vector to the current vactor
            /// </summary>
            /// <param name="v2">Vector to sum</param>
            public void Sum(Vector3D v2)
            {
                v.X += v2.V.X;
                v.Y += v2.V.Y;
                v.Z += v2.V.Z;
            }
            /// <summary>
            /// Multiplication by scalar
            /// </summary>
            /// <param name="scale"></param>
            /// <returns></returns>
            public Vector3D Multiply(double scale)
            {
                // Works on a copy and returns it; this vector is not changed.
                Vector3D tmp = new Vector3D(v);
                tmp.v.X *= scale;
                tmp.v.Y *= scale;
                tmp.v.Z *= scale;
                return tmp;
            }
            /// <summary>
            /// Vectorial multiplication
            /// </summary>
            public Vector3D Multiply(Vector3D v2)
            {
                Vector3D tmp = new Vector3D(v);
                // Cross product this x v2, in that order. Swapping the operands flips the sign.
                // For example, x cross y gives z.
                tmp.v.X = v.Y * v2.v.Z - v.Z * v2.v.Y;
                tmp.v.Y = v.Z * v2.v.X - v.X * v2.v.Z;
                tmp.v.Z = v.X * v2.v.Y - v.Y * v2.v.X;
                return (tmp);
            }
            /// <summary>
            /// Scalar multiplication. 
            /// <returns>Resutl of the multiplication</returns>
            public double MultiplyScalar(Vector3D v2)
            {
                // Dot product of X, Y and Z; U is ignored.
                return (v.X * v2.v.X + v.Y * v2.v.Y + v.Z * v2.v.Z);
            }
            /// <summary>
            /// Module of the vector
            /// </summary>
            public double VectorModule()
            {
                return (Math.Sqrt(v.X * v.X + v.Y * v.Y + v.Z * v.Z));
            }
            /// <summary>
            /// Calculate the angle between to vectors
            /// </summary>
            public double Angle(Vector3D v2)
            {
                // Result is in radians, in the range [0, pi]. It is NaN if either vector has zero
                // length.
                return (Math.Acos(this.MultiplyScalar(v2) / (this.VectorModule() * v2.VectorModule())));
            }
            /// <summary>
            /// If the vector is perpendicular to a given vector
            /// </summary>
            /// <returns></returns>
            public bool IsPerpendicular(Vector3D v2)
            {
                // Only an exact dot product of 0.0 counts as perpendicular, so rounding in
                // computed vectors can turn this false.
                return (this.MultiplyScalar(v2) == 0.0 ? true : false);
            }
        }
        /// <summary>
        /// Resolutuion of lineal equation in 3 axes
        /// </summary>
        public class LinealEquation
        {
            /// <summary>
            /// m holds the coefficient matrix and V the right-hand side of m*x = V.
            /// </summary>
            private Matrix3D m;
            private Point3D V;
            /// <summary>
            /// Matrix of inclined coefficients
            /// </summary>
            public Matrix3D M
            {
                set
                {
                    // Asign(Matrix3D) shares the array with value, so later edits to the caller's
                    // matrix change this equation's coefficients.
                    m = new Matrix3D();
                    m.Asign(value);
                }
            }
            /// <summary>
            /// Values of the solution
            /// </summary>
            public Point3D Values
            {
                set
                {
                    V = new Point3D();
                    V.Asign(value);
                }
            }
            /// <summary>
            /// Constructor
            /// </summary>
            public LinealEquation()
            {
                m = new Matrix3D();
                V = new Point3D();
            }
            /// <summary>
            /// Cramer's rule: each unknown is the determinant with one column replaced by V,
            /// divided by det. For example, with the identity matrix and V=(2,3,4) the result is
            /// (2,3,4). When det = 0 the results are infinite or NaN.
            /// </summary>
            public Point3D Solution()
            {
                Point3D res = new Point3D();
                double det = m.Determinant();
                Matrix3D temp = new Matrix3D();
                // Replacing column 0 with V gives X. The next two steps replace columns 1 and 2 to
                // get Y and Z.
                temp.Asign(V.X, m.M[0, 1], m.M[0, 2],
                           V.Y, m.M[1, 1], m.M[1, 2],
                           V.Z, m.M[2, 1], m.M[2, 2]);
                res.X = temp.Determinant() / det;
                temp.Asign(m.M[0, 0], V.X, m.M[0, 2],
                           m.M[1, 0], V.Y, m.M[1, 2],
                           m.M[2, 0], V.Z, m.M[2, 2]);
                res.Y = temp.Determinant() / det;
                temp.Asign(m.M[0, 0], m.M[0, 1], V.X,
                           m.M[1, 0], m.M[1, 1], V.Y,
                           m.M[2, 0], m.M[2, 1], V.Z);
                res.Z = temp.Determinant() / det;
                return res;

            }
            public Point3D Solution(Matrix3D M, Point3D v)
            {
                // The coefficients share M's array rather than copying it; the right-hand side is
                // copied into V.
                m.Asign(M);
                V.Asign(v);
                return Solution();
            }

        }
    }
} //namespace
