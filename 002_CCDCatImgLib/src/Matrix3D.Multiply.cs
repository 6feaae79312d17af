namespace CCDCatImgLib
{
    namespace Math3D
    {
        public partial class Matrix3D
        {
            /// <summary>
            /// Multiplies by M and keeps the product: left gives this*M, right gives M*this.
            /// </summary>
            public void Multiply(Matrix3D M, multorder order)
            {
                double[,] t = new double[4, 4];
                for (int i = 0; i < 4; i++)
                    for (int j = 0; j < 4; j++)
                        for (int k = 0; k < 4; k++)
                            t[i, j] += order == multorder.left ? m[i, k] * M.m[k, j] : M.m[i, k] * m[k, j];
                m = t;
            }
        }
    }
}
