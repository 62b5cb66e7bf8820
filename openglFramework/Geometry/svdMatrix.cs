using System;

namespace openglFramework.Geometry {

    /// <summary>
    /// Summary description for SingularValueDecompositionMatrix.
    /// </summary>
    public class SVDMatrix {
        private int M,N;
        private double[,] U,V;
        private double[] sig;

        /// <summary>
        /// Decomposes A (rows M, columns N) into U·diag(sig)·Vᵀ at construction. With fewer rows
        /// than columns decompose returns early and U, V and sig stay null.
        /// </summary>
        public SVDMatrix(double[,] A) {
            decompose(A);
        }

        /// <summary>
        /// Reflects column i from the diagonal down onto A[i,i] and accumulates the reflection into
        /// U. Dividing by the column's absolute sum first keeps the sum of squares in range;
        /// returning sigma*scale undoes that scaling. A zero column returns 0 and leaves A and U
        /// unchanged.
        /// </summary>
        private double left_householder(double[,] A,int i) {
            int k,j;
            double scale=0.0, s=0.0;
 
            // Compute the column norm.
            for (j=i;j<M;j++) { scale += Math.Abs(A[j,i]);}
            if (scale == 0.0) {return 0.0;}

            // Compute z = u/||u||.
            for (j=i;j<M;j++) { s += (A[j,i]/=scale)*A[j,i]; }

            double sigma = Math.Sqrt(s);
            // Giving sigma the opposite sign to A[i,i] makes A[i,i]-sigma an addition of
            // magnitudes, so it never cancels to a tiny value.
            if (A[i,i]>0) {sigma = -sigma;}

            // Compute the scaling factor such that ||P*x||=||z||.
            double beta = -A[i,i]*sigma+s;       //  This represents ||z||^2.

            // From here column i below the diagonal holds the Householder vector that the two
            // loops below read, so it must be written before them.
            A[i,i] -= sigma;       // This equals u-||u|| which is stored in column i of A.

            // Pre-multiply the columns of A by the Householder matrix, P.
            for (k=i+1;k<N;k++) {
                double gamma = 0.0;
                for (j=i;j<M;j++) {gamma += A[j,i]*A[j,k];}
                gamma /= beta;
                for (j=i;j<M;j++) { A[j,k] -= A[j,i]*gamma; }
            }

            // Apply the transformations to U.
            for (k=0;k<M;k++) {
                double gamma = 0.0;
                for (j=i;j<M;j++) {gamma += A[j,i]*U[k,j];}
                gamma /= beta;
                for (j=i;j<M;j++) {U[k,j] = U[k,j]-A[j,i]*gamma;}
            }

            return sigma*scale;
        }

        /// <summary>
        /// Same reflection applied to row i right of the superdiagonal and accumulated into V. The
        /// result is the superdiagonal entry for column i+1.
        /// </summary>
        private double right_householder(double[,] A,int i) {
            int k,j;
            double scale=0.0, s=0.0;
 
            for (j=i+1;j<N;j++) {scale += Math.Abs(A[i,j]);}

            if (scale == 0.0) {return 0.0;}

            for (j=i+1;j<N;j++) { s += (A[i,j]/=scale)*A[i,j]; }

            double sigma = Math.Sqrt(s);
            if (A[i,i+1]>0) {sigma = -sigma;}

            double beta = -A[i,i+1]*sigma+s;       /*  beta = -u(1)*||u||;  */

            A[i,i+1] -= sigma;

            for (k=i+1;k<M;k++) {
                double gamma = 0.0;
                for (j=i+1;j<N;j++) {gamma += A[i,j]*A[k,j];}
                gamma /= beta;
                for (j=i+1;j<N;j++) { A[k,j] -= A[i,j]*gamma; }
            }

            for (k=0;k<N;k++) {
                double gamma = 0.0;
                for (j=i+1;j<N;j++) {gamma += A[i,j]*V[k,j];}
                gamma /= beta;
                for (j=i+1;j<N;j++) {V[k,j] = V[k,j]-A[i,j]*gamma;}
            }

            return scale*sigma;
        }

        private double bidiagonalize(double[] super_diag,double[,] _A) {
            double max = 0.0;
            super_diag[0] = 0.0;

            // Works on a clone, so the caller's matrix is not modified.
            double[,] A = (double[,])_A.Clone();
            for (int i=0;i<N;i++) { 
                double scale;
                sig[i] = scale = left_householder(A,i);
                if (i<N-1) {  
                    super_diag[i+1] = right_householder(A,i);
                }
                // super_diag[i] was set in the previous iteration (super_diag[0] is 0), so this is
                // the sum of both bidiagonal entries of row i.
                double anorm = Math.Abs(scale)+Math.Abs(super_diag[i]);
                max = Math.Max(max,anorm);
            }
            return max;
        }

        /// <summary>
        /// Applies a Givens rotation to columns i and j of every row of Mu.
        /// </summary>
        private void rotate(double[,] Mu,int i,int j,double cos_ph,double sin_ph) { 
            for (int k=0;k<Mu.GetLength(0);k++) {
                double x = Mu[k,i];
                double y = Mu[k,j];
                double temp = y;
                y = cos_ph*temp+sin_ph*x;
                x = -sin_ph*temp+cos_ph*x;
                Mu[k,i] = x;
                Mu[k,j] = y;
            }
         }

        /// <summary>
        /// Used when sig[l-1] is negligible. Rotations against column l-1 carry the coupling term
        /// down rows l..k and stop once it falls to eps or below.
        /// </summary>
        private void rip_through(double[] super_diag,int k,int l,double eps) {
            double stpinv = 0.0;
            double stp = 1.0;
            for(int i=l;i<=k;i++) {
                double te = stp*super_diag[i];
                super_diag[i] *= stpinv;
                if (Math.Abs(te)<=eps) {return;}      
                stpinv = sig[i];
                stp = -te;
                double l2 = sig[i] = hypot(stpinv,stp);
                stpinv /= l2;
                stp /= l2;
                rotate(U,i,l-1,stpinv,stp);        //sig[i] is the norm of the vector formed by (stpinv,stp)
            }
        }

        private void diagonalize(double[] super_diag,double eps) {
            for (int k=N-1;k>=0;k--) {
                while (Math.Abs(super_diag[k]) > eps) {
                    int l = get_submatrix_to_work_on(super_diag,k,eps);
                    double x;	// Entry of the tridiagonal matrix T formed in the QR algorithm.
                    double e_k_m_1 = super_diag[k-1];	// Entry on the off-diagonal in the last row of T.
                    double e_k = super_diag[k];		// Entry on the bottom right of T.
                    double s_k_m_1 = sig[k-1];	// Singular value that begins your submatrix of T.
                    double s_k = sig[k];		// Entry on the bottom right corner of T.
                    double s_l = sig[l];		// Entry on the top left corner of T.
                    // Wilkinson shift from the trailing 2×2 block. The division by e_k cannot be
                    // by zero because |e_k| > eps in this loop.
                    x = ((s_k_m_1-s_k)*(s_k_m_1+s_k)+(e_k_m_1-e_k)*(e_k_m_1+e_k))/(2.0*e_k*s_k_m_1);
                    x += (x<0? -1:1)*Math.Sqrt(x*x+1.0);		// See definition of the Wilkerson shift.
                    x = ((s_l-s_k)*(s_l+s_k)+e_k*(s_k_m_1/x-e_k))/s_l;

                    // Execute one sweep of the QR algorithm on this submatrix of T. 
                    double cos_ph = 1.0, sin_ph = 1.0;	// Rotation angle entries to be used in the construction of the Givens rotations.
                    double c_j_minus_1 = sig[l];
            
                    // This loop chases the bulge through the matrix, if there is one.
                    for (int j=l+1;j<=k;j++) {
                        double s_j = super_diag[j];
                        double s_j_minus_1 = sig[j];
                        sin_ph *= s_j;
                        s_j *= cos_ph;
                        cos_ph = x;
                        super_diag[j-1] = hypot(cos_ph,sin_ph);
                        cos_ph /= super_diag[j-1];
                        sin_ph /= super_diag[j-1];
                        x = cos_ph*c_j_minus_1+sin_ph*s_j;
                        s_j = -sin_ph*c_j_minus_1+cos_ph*s_j;
                        double y = s_j_minus_1*sin_ph;
                        s_j_minus_1 *= cos_ph;
                        rotate(V,j,j-1,cos_ph,sin_ph);

                        // set sig[j-1] to the 2-D norm of (x,y)
                        sig[j-1] = hypot(x,y);
                        double stpinv,stp;
                        // If x and y are both zero, the previous rotation is reused to avoid 0/0.
                        if (sig[j-1] == 0.0) {
                            stpinv = cos_ph;
                            stp = sin_ph;
                        }
                        else {
                            stpinv = x/sig[j-1];
                            stp = y/sig[j-1];
                        }
                        x = stpinv*s_j+stp*s_j_minus_1;
                        c_j_minus_1 = -stp*s_j+stpinv*s_j_minus_1;
                        rotate(U,j,j-1,stpinv,stp);
                        cos_ph = stpinv;
                        sin_ph = stp;
                    }
                    super_diag[l] = 0.0;	// Set some bookkeeping variables for the next step.
                    super_diag[k] = x;
                    sig[k] = c_j_minus_1;
                }
                // A negative singular value is made positive by negating the matching column of V,
                // which keeps U·diag(sig)·Vᵀ unchanged.
                if (sig[k]<0) {
                    sig[k] = -sig[k];
                    for (int j=0;j<V.GetLength(0);j++) {V[j,k] = -V[j,k];}
                }
            }
        }

        /// <summary>
        /// Walks up from k to find where the unreduced block starts. A negligible superdiagonal
        /// splits the matrix at l; a negligible diagonal above it is first removed by rip_through.
        /// Returns 0 when the block reaches the top.
        /// </summary>
        private int get_submatrix_to_work_on(double[] super_diag,int k,double eps) {
            for (int l=k;l>0;l--) {
                if (Math.Abs(super_diag[l])<=eps) {return l;}
                else if (Math.Abs(sig[l-1])<=eps) { 
                    rip_through(super_diag,k,l,eps);
                    return l;
                }
            }
            return 0;
        }

        private int decompose(double[,] A) {
            M = A.GetLength(0);
            N = A.GetLength(1);
            if (M<N) {return 0;}

            U = new double[M,M];
            V = new double[N,N];
            sig = new double[N];

            for (int i=0;i<M;i++) {U[i,i] = 1.0;}	// Initialize U and V.
            for (int i=0;i<N;i++) {V[i,i] = 1.0;}
            double[] super_diag = new double[N];
            double max = bidiagonalize(super_diag,A);	// Bidiagonalize A.

            // The tolerance is relative. Example: largest row sum 200 gives eps about 4.4e-14, so
            // entries of that size or less count as zero.
            double eps = 2.220446049250313e-16*max;			// Set eps to be a linearized estimate of the machine precision.

            diagonalize(super_diag,eps);

            return 1;
        }

        /// <summary>
        /// Computes X = V·diag(1/sig)·Uᵀ·B one column of B at a time. X must already be allocated
        /// with N rows and B's column count. Returns 0 without touching X when B has a row count
        /// other than M.
        /// </summary>
        public int solve(double[,] B,ref double[,] X,double tau) {

            double min_sig = 0.0, max_sig = 0.0;
            minMax(ref min_sig,ref max_sig);
 
            if (B.GetLength(0) != U.GetLength(0)) {return 0;}	// If the matrices do not conform, abort.

            if (tau == 0.0) {			// Use this estimate of the machine precision if nothing has been passed in.
                // Example: N = 3 and max_sig = 10 give tau ≈ 4.2e-44, so only zero or subnormal
                // singular values are dropped.
                tau = V.GetLength(0)*max_sig*float.Epsilon;
            }
            int r = 1;
            double[] y = new double[sig.Length];

            for (int k=0;k<B.GetLength(1);k++) {
                for (int i=0;i<V.GetLength(1);i++) {
                    double temp = 0.0;
                    if (sig[i]>tau) {
                        for (int j=0;j<U.GetLength(1);j++) {temp += U[j,i]*B[j,k];}
                        temp /= sig[i];
                    }
                    else {r = 0;}
                    y[i] = temp;
                }
                for (int i=0;i<V.GetLength(0);i++) {
                    // X[i,k] is accumulated below, so any value left from an earlier call is
                    // cleared first.
                    X[i,k] = 0;
                    for (int j=0;j<V.GetLength(0);j++) {X[i,k] += V[i,j]*y[j];}
                }
            }
            return r;
        }

        private void minMax(ref double min_sig, ref double max_sig) {
            max_sig = min_sig = sig[0];
            for (int i=0;i<sig.Length;i++) {
                if (sig[i] > max_sig) {max_sig = sig[i];}
                else if (sig[i] < min_sig) {min_sig = sig[i];}
            }
        }

        private double sqr(double a) {return a*a;}
        private double hypot(double a, double b) {return Math.Sqrt(a*a+b*b);}

    }
}
