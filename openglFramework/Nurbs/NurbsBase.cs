/*
 * Evaluates B-spline basis functions for the NURBS entities built on this class. FindSpan returns
 * the knot span index i that BasisFuns and DersBasisFuns take as input, so a caller finds the span
 * first and then gets the p+1 nonzero basis values, or their derivatives, at u. Nothing is kept
 * between calls, and every scratch array is allocated per call.
 */
using System;
using System.Windows.Forms;
using System.Drawing;
using openglFramework.Iges;
using openglFramework.Standard;
using OpenGL;

namespace openglFramework.Nurbs
{
    [Serializable]
    public class NurbsBase : EntityNurbs
    {


        public NurbsBase() : base()
        {
        }
        public NurbsBase(Color color) : base(color)
        {
        }

        // finds span in knot vector U=[n+p+1]
        // n = no of control points (cp[0] ... cp[n] - no of cp = (n + 1)) 
        // p = order of the Nurbs curve
        protected int FindSpan(int n, int p, float u, float[] U)
        {

            // Parameters at or past U[n] go to the last span n, and those at or below U[p] go to
            // the first span p.
            if (u >= U[n]) return n;
            if (u <= U[p]) return p;

            // Binary search until U[mid] <= u < U[mid+1]. Example with U = {0,0,0,1,2,3,3,3}, n =
            // 4, p = 2, u = 1.5: mid is 2, u >= U[3] moves low to 2, mid becomes 3, and 1 <= 1.5 <
            // 2 returns 3.
            int low = 0;
            int high = n + 1;

            int mid = (low + high) / 2;

            while ((u < U[mid]) || (u >= U[mid + 1]))
            {
                if (u < U[mid]) high = mid;
                else low = mid;
                mid = (low + high) / 2;
            }

            return mid;
        }

        // Basis Functions
        // Parameters
        // i - the knot span
        // u - the curve parameter
        // p - order
        // U - knot vector
        // N - return array of the nonzero basis functions at u [p+1]

        protected void BasisFuns(int i, float u, int p, float[] U, ref float[] N)
        {
            // p is the curve order
            // set first to 1s
            N[0] = 1.0f;

            // N is filled in place and needs at least p+1 entries; left[j] and right[j] hold the
            // distance from u to knots U[i+1-j] and U[i+j].
            float[] left = new float[p + 1];
            float[] right = new float[p + 1];

            for (int j = 1; j <= p; ++j)
            {
                left[j] = u - U[i + 1 - j];
                right[j] = U[i + j] - u;

                float saved = 0.0f;
                for (int r = 0; r < j; ++r)
                {
                    // Each pass raises the degree by one. A zero-length knot interval makes this
                    // divisor zero, which gives infinity or NaN. Example with p = 1, U[i] = 1,
                    // U[i+1] = 2, u = 1.5: temp = 1, N[0] = 0.5, N[1] = 0.5.
                    float temp = N[r] / (right[r + 1] + left[j - r]);
                    N[r] = saved + right[r + 1] * temp;
                    saved = left[j - r] * temp;
                }
                N[j] = saved;
            }
        }

        /// <summary>
        /// Here n is the highest derivative wanted. ders is flattened, so ders[k*(p+1)+j] gets the
        /// kth derivative of the jth nonzero basis function.
        /// </summary>
        protected void DersBasisFuns(int i, float u, int p, int n, float[] U, ref float[] /*[n+1][p+1]*/ ders)
        {
            float[] left = new float[p + 1];
            float[] right = new float[p + 1];

            // ndu is a row-major (p+1) by (p+1) table: basis values sit above the diagonal, and
            // the knot-difference sums used as divisors in the derivative pass sit below it.
            float[] ndu = new float[(p + 1)*(p + 1)];
            float[] a = new float[2 * (p + 1)];

            ndu[(0)*(p + 1) + (0)] = 1.0f;

            int j, k;
            for (j = 1; j <= p; j++)
            {
                left[j] = u - U[i + 1 - j];
                right[j] = U[i + j] - u;
                float saved = 0.0f;

                for (int r = 0; r < j; r++)
                {
                    /* Lower triangle */
                    ndu[(j)*(p+1)+(r)] = right[r + 1] + left[j - r];
                    float temp = ndu[(r) * (p + 1) + (j-1)] / ndu[(j)*(p + 1) + (r)];
                    /* Upper triangle */
                    ndu[(r)*(p + 1) + (j)] = saved + right[r + 1] * temp;
                    saved = left[j - r] * temp;
                }

                ndu[(j)*(p + 1) + (j)] = saved;
            }

            // Row 0 of ders takes the degree-p basis values from the last column of ndu.
            for (j = 0; j <= p; j++)
            {
                ders[(0)* (p + 1) + (j)] = ndu[(j) * (p + 1) + (p)];
            }


            for (int r = 0; r <= p; r++)
            {
                int s1 = 0;
                int s2 = 1; /* Alternate rows in array a */
                a[(0)*(p+1)] = 1.0f;

                /* Loop to compute kth derivative */
                for (k = 1; k <= n; k++)
                {
                    float d = 0;
                    int rk = r - k;
                    int pk = p - k;

                    
                    if (r >= k)
                    {
                        a[(s2) * (p + 1)] = a[(s1) * (p + 1)] / ndu[(pk + 1) * (p + 1) + (rk)];
                        d = a[(s2) * (p + 1)] * ndu[(rk) * (p + 1) + (pk)];
                    }

                    // Careful with j1... not minus one...
                    int j1, j2;
                    if (rk >= -1) j1 = 1;
                    else j1 = -rk;

                    if (r - 1 <= pk) j2 = k - 1;
                    else j2 = p - r;

                        /* Compute Kth derivative */
                    for (j = j1; j <= j2; ++j)
                    {
                        a[(s2)*(p + 1) + (j)] = (a[(s1)*(p + 1) + (j)] - a[(s1)*(p + 1) + (j-1)]) / ndu[(pk + 1) * (p + 1) + (rk + j)];
                        d += a[(s2) * (p + 1) + (j)] * ndu[(rk + j) * (p + 1) + (pk)];
                    }

                    if (r <= pk)
                    {
                        a[(s2) * (p + 1) + (k)] = - a[(s1) * (p + 1) + (k - 1)] / ndu[(pk + 1) * (p + 1) + (r)];
                        d += a[(s2) * (p + 1) + (k)] * ndu[(r) * (p + 1) + (pk)];
                    }

                    ders[(k) * (p + 1) + (r)] = d;
                    // j serves only as a swap temporary here, after the inner loop is done with
                    // it.
                    j = s1;
                    s1 = s2;
                    s2 = j; // Switch rows
                }
            }

            /* Multiply through by the correct factors */
            int factor = p;
            // Row k is scaled by p!/(p-k)!. For p = 3, rows 1 to 3 get 3, 6 and 6; after k reaches
            // p the factor becomes 0, so any row above p is zeroed.
            for (k = 1; k <= n; ++k)
            {
                for (j = 0; j <= p; j++)
                {
                    ders[(k) * (p + 1) + (j)] *= factor;
                }
                factor *= (p - k);
            }
        }

        /// <summary>
        /// Clamps a into [low, high]; the high check runs second, so low &gt; high yields high.
        /// </summary>
        protected void boundTo(ref float a, float low, float high)
        {
            if (a <= low) { a = low; }
            if (a >= high) { a = high; }
        }
    }
}
