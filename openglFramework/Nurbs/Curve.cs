/*
 * Holds a NURBS curve as a knot vector, a degree and homogeneous control points, and builds it
 * either from given arrays or by interpolating data points. The interpolating paths compute
 * chord-length parameters, derive knots from them, and then find the control points. Some solve a
 * linear system with LUDecompose followed by LUInvert; the three-point constructor uses a
 * tridiagonal sweep instead. Tessellate samples CurvePoint into vertices, sums their segment
 * lengths and recompiles the display list. The drawing, selection and DXF methods read that list
 * or those vertices, so they match the curve only after Tessellate has run for the current control
 * data and subdivision count. Extrude and Revolve turn the control net into Surface objects, and
 * ProjectOn runs a Newton iteration over the derivatives from ComputeSecondDer.
 */
using System;
using System.Drawing;
using System.Collections;
using System.ComponentModel;
using OpenGL;
using openglFramework.Geometry;
using openglFramework.Iges;

namespace openglFramework.Nurbs
{
	[Serializable()]
	public class Curve : NurbsBase
	{
		private const int GL_COMPILE = 4864;
		private const int GL_LINE_STRIP = 3;
		private const int GL_LIGHTING = 2896;

		protected float[] knots;
		protected int degree;
		/// <summary>
		/// Rows are homogeneous control points stored as x·w, y·w, z·w, w; every reader divides the
		/// first three columns by column 3, and the interpolating constructors and InterpolateG4DC
		/// write weight 1.
		/// </summary>
		protected float[,] ctrlPoints;
		protected int subdivisions;

		//extra variables for tooling path
		protected float span;
		/// <summary>
		/// Sum of the straight segments between tessellated vertices, recomputed by each Tessellate
		/// call and read through Length; it stays 0 until the first call.
		/// </summary>
		protected float totalLength;

		/// <summary>
		/// Excluded from serialization, so it is 0 again after deserialization, which makes
		/// BuildDisplayLists request a fresh id.
		/// </summary>
		[NonSerialized]
		protected uint drawList;

		#region constructors

		/// <summary>
		/// Leaves knots and ctrlPoints null, so InterpolateG4DC or another assignment of both must
		/// happen before tessellating or drawing.
		/// </summary>
		public Curve()
		{
			subdivisions = 100;
		}

		public Curve(Color color) : base(color)
		{
			subdivisions = 100;
		}

		/// <summary>
		/// Keeps references to the caller's arrays, not copies, so in-place changes such as
		/// ApplyTransform or Revert are shared with the caller; Duplicate clones before calling
		/// this. Nothing is tessellated yet.
		/// </summary>
		public Curve(float[] knots, int degree, float[,] ctrlPoints, Color color) : base(color)
		{
			this.knots = knots;
			this.ctrlPoints = ctrlPoints;
			subdivisions = 100;
			this.degree = degree;
		}


		public float Length
		{
			get
			{
				return totalLength;
			}
		}//Length

		#endregion


		#region curve interpolation

		/// <summary>
		/// Interpolates every row of Q with a curve of degree order - 1, where order is iOrder
		/// capped at the point count n. The curve gets n control points and n + order knots clamped
		/// at 0 and 1. The n-by-n basis matrix is inverted and multiplied by Q to give the control
		/// points.
		/// </summary>
		public Curve(float[,] Q, int iOrder, Color color) : base(color) // interpolate and construct curve
		{
			//interpolation with order

			int n = Q.GetLength(0), nm1 = n - 1;

			int order;
			if (iOrder > n)
				order = n;
			else
				order = iOrder;

			ctrlPoints = new float[n, 4];
			knots = new float[nm1 + order + 1];

			// Compute the chord length parameterization
			float[] U = new float[n];
			float[] d = new float[nm1];
			float cds = 0;
			float t;
			int k,i;

			for (k = 1; k < n; k++)
			{
				// d holds the n - 1 chord lengths and cds their total; coincident consecutive
				// points give a zero chord and repeated parameters.
				d[k - 1] = (float)Math.Sqrt((Q[k, 0] - Q[k - 1, 0]) * (Q[k, 0] - Q[k - 1, 0]) +
					(Q[k, 1] - Q[k - 1, 1]) * (Q[k, 1] - Q[k - 1, 1]) +
					(Q[k, 2] - Q[k - 1, 2]) * (Q[k, 2] - Q[k - 1, 2]));
				cds = cds + d[k - 1];
			}

			U[0] = 0;
			t = 0;

			for (k = 0; k < d.Length; k++)
			{
				t = t + d[k];
				U[k + 1] = t / (cds);
			}
			// Pins the last parameter to exactly 1 so rounding in the running sum cannot leave it
			// off the end of the knot range. Example: points (0,0,0), (1,0,0), (1,1,0), (1,3,0)
			// give chords 1, 1, 2, cds 4 and U = 0, 0.25, 0.5, 1.
			U[n - 1] = 1;
			
			// "average method" (Eqn. (9.8) on P364 of The NURBS Book).

			for (i = 0; i < order; i++)
			{
				knots[i] = 0;
				knots[(knots.Length - 1) - i] = 1;
			}

			// knots[i] is the mean of U[i-order+1..i-1]. With the four points above and order 3,
			// knots has 7 entries: the first and last three are fixed at 0 and 1, and knots[3] =
			// (0.25 + 0.5) / 2 = 0.375.
			for (i = order; i < knots.Length - order; i++)
			{
				t = 0;
				for (k = i - order + 1; k < i; k++)
				{
					t = t + U[k];
				}
				knots[i] = (t) / (order - 1);
			}

			// Construct the system to be solved (Eqn. (9.9) on P364
			// of The NURBS Book). Note that we solve for all the
			// control points including the first and the last.
			// The knots won't change.

			// nm1 is the last data index, n - 1, so A is n by n. The degree field receives the
			// real degree p only at the end.
			float[,] A = new float[nm1 + 1, nm1 + 1];
			float[] N = new float[order];
			int p = order - 1;

			// Row k receives the p + 1 nonzero basis values at U[k], placed at columns s - p..s;
			// rows 0 and nm1 are left for the end-point constraints below.
			for (k = 1; k < nm1; k++)
			{
				int s = FindSpan(nm1, p, U[k], knots);
				this.BasisFuns(s, U[k], p, knots, ref N);
				for (i = 0; i <= p; i++)
				{
					A[k, s - p + i] = N[i];
				}
			}

			A[0, 0] = 1;                  // Constraint first point
			A[nm1, nm1] = 1;              // Constraint last point

			//Solve the equations

			int[] pivot = new int[nm1 + 1];

			// LUDecompose overwrites A with its factors and fills pivot, then LUInvert turns A in
			// place into the inverse, so both must run in this order on the same A and pivot.
			LUDecompose(nm1 + 1, A, pivot);
			LUInvert(nm1 + 1, A, pivot);

			// Control points are the inverse times the data, computed separately for the x, y and
			// z columns of Q.
			for (int r = 0; r < nm1 + 1; r++)
			{
				for (int j = 0; j < 3; j++)
				{
					float temp = 0;
					for (int c = 0; c < nm1 + 1; c++)
					{
						temp = temp + A[r, c] * Q[c, j]; // mult A with data points in each component
					}
					ctrlPoints[r, j] = temp;
					
				}
				ctrlPoints[r, 3] = 1;	// give them the weight
			}

			this.degree = p;
			subdivisions = 100;			// Use default for drawing
		}

		#endregion


		#region nurbs interpolation G4DC

		/// <summary>
		/// Treats the n rows of Q as a closed loop: the chord back to Q[0] is included and Q[0] is
		/// repeated at the end. This gives n + 3 control points and size + order knots, with order
		/// capped at n + 3. The same tangent D1, the difference Q[1] - Q[n - 1] across the seam, is
		/// imposed at both ends, so the start and end meet with matching first derivative.
		/// </summary>
		public void InterpolateG4DC(int iOrder, float[,] Q)
		{
			//Interpolate with C1 continuity

			int order;
			int n = Q.GetLength(0);
			if (iOrder > n + 3)
			{
				order = n + 3;
			} else order = iOrder;

			int size = n + 3;

			// Initialize digitizing polygon size and knot vector size
			float[,] digitized = new float[size, 4];
			knots = new float[size + order];

			// Compute the chord length parameterization

			float[] d = new float[n];
			float cds = 0;
			int i, k;

			for (k = 0; k < n - 1; k++)
			{
				d[k] = (float)Math.Sqrt((Q[k + 1, 0] - Q[k, 0]) * (Q[k + 1, 0] - Q[k, 0]) + 
					(Q[k + 1, 1] - Q[k, 1]) * (Q[k + 1, 1] - Q[k, 1]) +
					(Q[k + 1, 2] - Q[k, 2]) * (Q[k + 1, 2] - Q[k, 2]));
				cds = cds + d[k];
			}

			// Closing chord from the last point back to Q[0], so cds is the loop perimeter and the
			// cumulative parameters reach 1 at U[n].
			d[n - 1] = (float)Math.Sqrt((Q[0, 0] - Q[n - 1, 0]) * (Q[0, 0] - Q[n - 1, 0]) + 
				(Q[0, 1] - Q[n - 1, 1]) * (Q[0, 1] - Q[n - 1, 1]) +
				(Q[0, 2] - Q[n - 1, 2]) * (Q[0, 2] - Q[n - 1, 2]));
			cds = cds + d[n - 1];

			// left handed tangent constraint
			float[] D1 = new float[3];
			D1[0] = Q[1, 0] - Q[n - 1, 0];
			D1[1] = Q[1, 1] - Q[n - 1, 1];
			D1[2] = Q[1, 2] - Q[n - 1, 2];

			// U has n + 2 entries: U[0] = 0, U[1..n] are cumulative fractions including the
			// closing chord, and U[n + 1] is set to 1 again, duplicating the end parameter.
			float[] U = new float[n + 2];
			U[0] = 0;
			k = 0;
			float t = 0;
			for (i = 1; i < n + 1; i++)
			{
				t = t + d[k] / cds;
				U[i] = t;
				k++;
			}
			U[n + 1] = 1;

			// Generate a knot vector by averaging the parameter values
			int m = n + 1 - (order - 1) + 1;

			for (k = 0; k <= m; k++)
			{
				int index = k + order;
				knots[index] = 0;
				for (int j = k; j <= k + (order - 1) - 1; j++)
				{
					knots[index] = knots[index] + U[j];
				}
				knots[index] = knots[index] / (order - 1);
			}

			for (i = 0; i < order; i++)
			{
				knots[i] = 0;
			}

			for (i = size; i < size + order; i++)
			{
				knots[i] = 1;
			}

			// Add data points and generate digitized polygon

			// Add tangent constraint for left corner
			digitized[0, 0] = Q[0, 0];
			digitized[0, 1] = Q[0, 1];
			digitized[0, 2] = Q[0, 2];
			digitized[0, 3] = 1;

			// Rows 0 and size - 1 hold Q[0] and rows 2..n hold Q[1..n - 1]; rows 1 and size - 2
			// are placeholders that GlobalInterpolation4DD fills with the tangent vectors.
			k = 1;
			for (i = 2; i <= n; i++)
			{
				digitized[i, 0] = Q[k, 0];
				digitized[i, 1] = Q[k, 1];
				digitized[i, 2] = Q[k, 2];
				digitized[i, 3] = 1;
				k = k + 1;
			}

			// Add tangent constraint for right corner
			digitized[size - 2, 3] = 1;
			digitized[size - 1, 0] = Q[0, 0];
			digitized[size - 1, 1] = Q[0, 1];
			digitized[size - 1, 2] = Q[0, 2];
			digitized[size - 1, 3] = 1;
			
			// Interpolate with these constraints
			GlobalInterpolation4DD(n, digitized, U, order - 1, D1, D1);
		}//InterpolateG4DC


		/// <summary>
		/// Here n is the data point count from InterpolateG4DC, and the system has n + 3 rows. Rows
		/// 2..n interpolate ub[1..n - 1], and rows 0 and n + 2 pin the end control points to Q's
		/// first and last rows. Rows 1 and n + 1 require P1 - P0 = D1 and P(n+2) - P(n+1) = D2 as
		/// given, with no scaling by degree or knot spacing. The caller's Q array is modified in
		/// rows 1 and n + 1.
		/// </summary>
		private void GlobalInterpolation4DD(int n, float[,] Q, float[] ub, int d, float[] D1, float[] D2)
		{
			// n+1 data points 0...n in 4D space
			// ub[0], ... ub[n] : parameter values
			// d : degree of the output curve.
			// D1, D2 : tangent constraints

			int i, j, k;
			float[,] A = new float[n + 3, n + 3];
			float[] N = new float[d + 1];
			int[] pivot = new int[n + 3];
			degree = d;

			// Fill A. Part 1
			k = 1;
			// FindSpan and BasisFuns read the knots field, which InterpolateG4DC sets before
			// calling; row i uses parameter ub[i - 1].
			for (i = 2; i < (n + 1); i++)
			{
				int s = FindSpan(n + 2, d, ub[k], knots);
				BasisFuns(s, ub[k], d, knots, ref N);
				for (j = 0; j <= d; j++)
				{
					A[i, s - d + j] = N[j];
				}
				k = k + 1;
			}

			// Fill A. part 2
			A[0, 0] = 1;         // Tangent constraints
			A[1, 0] = -1;
			A[1, 1] = 1;
			A[(n + 3) - 2, (n + 3) - 2] = -1;
			A[(n + 3) - 2, (n + 3) - 1] = 1;
			A[(n + 3) - 1, (n + 3) - 1] = 1;

			//Solve system
			LUDecompose(n + 3, A, pivot);
			LUInvert(n + 3, A, pivot);

			// New constraints
			Q[1, 0] = D1[0];
			Q[1, 1] = D1[1];
			Q[1, 2] = D1[2];
			Q[1, 3] = 1;

			Q[n + 1, 0] = D2[0];
			Q[n + 1, 1] = D2[1];
			Q[n + 1, 2] = D2[2];
			Q[n + 1, 3] = 1;

			ctrlPoints = new float[n + 3,4];
			
			// Compute control points
			for(i = 0; i < n + 3; i++)
			{
				for(j = 0; j < 4; j++)
				{
					float temp = 0;
					for(k = 0; k < n + 3; k++)
					{
						temp = temp + A[i, k] * Q[k, j];	// Interpolation
					}
					ctrlPoints[i,j] = temp;
				}
			}

			// The weight column is multiplied through like the others above, then overwritten with
			// 1, so Q's fourth column has no lasting effect.
			for (i = 0; i < n + 3; i++) 
			{
				ctrlPoints[i, 3] = 1;
			}

			subdivisions = 100; // Use default for drawing
		}//GlobalInterpolation4DD

		#endregion


		#region curve interpolation 3 points 

		/// <summary>
		/// Builds a clamped cubic through each row of Q, with interior knots placed at the
		/// cumulative chord-length fractions. The second and second-to-last control points are the
		/// end points plus or minus the tangent vectors, unscaled. The remaining inner points come
		/// from a tridiagonal solve: a forward sweep recording ratios in _as, then back
		/// substitution. When closed is set, Q[0] is appended as a closing point, size grows by one
		/// and the end tangent mirrors startTang, so endTang is not read.
		/// </summary>
		public Curve(float[,] Q, bool closed, float[] startTang, float[] endTang, Color color) : base(color)
		{
			// Input data
			// Q : 3D data points
			// startTang : tangent constraint at the beginning of the curve
			// endTang : tangent constraint at the end of the curve

			int n = Q.GetLength(0);						// possible closing point added
			int size = n + 2;							// n + 1 + 1 -1
			int i,k,t;

			float[,] newQ = null;
			if (closed)
			{
				size++;
				newQ = new float[n + 1,3];
				// Array.Copy treats rectangular arrays as flat row-major runs: the first call
				// copies all n rows, and the second appends Q's first row as row n.
				Array.Copy(Q, newQ, n * 3);
				Array.Copy(Q, 0 , newQ, n * 3, 3);
			}

			knots = new float[size + 4];

			// Compute knots using the chord lengths

			float[] d;
			float dSum = 0;					// total chord length
			
			if (!closed)
			{
				d = new float[n - 1];
				for(k = 0; k < n - 1; k++)
				{
					d[k] = (float)Math.Sqrt((Q[k + 1, 0] - Q[k, 0]) * (Q[k + 1, 0] - Q[k, 0]) + 
						(Q[k + 1, 1] - Q[k, 1]) * (Q[k + 1, 1] - Q[k, 1]) +
						(Q[k + 1, 2] - Q[k, 2]) * (Q[k + 1, 2] - Q[k, 2]));
					dSum = dSum + d[k];
				}
			} else 
			{
				d = new float[n];
				for (k = 0; k < n; k++)
				{
					d[k] = (float)Math.Sqrt((newQ[k + 1, 0] - newQ[k, 0]) * (newQ[k + 1, 0] - newQ[k, 0]) + 
						(newQ[k + 1, 1] - newQ[k, 1]) * (newQ[k + 1, 1] - newQ[k, 1]) +
						(newQ[k + 1, 2] - newQ[k, 2]) * (newQ[k + 1, 2] - newQ[k, 2]));
					dSum = dSum + d[k];
				}
			}
			
			for(i = 0; i < 4; i++)
			{
				knots[i] = 0;
			}

			int kk = 0;
			float uk = 0;
			// In the open case size = n + 2, so t runs over n - 2 interior knots using d[0..n -
			// 3]; the last chord is not needed because the final knots are 1. The four example
			// points give knots 0,0,0,0,0.25,0.5,1,1,1,1.
			for (t = 4; t < size; t++)
			{
				uk = uk + d[kk] / dSum;
				knots[t] = uk;
				kk++;
			}

			for (t = size; t < size + 4; t++)
			{
				knots[t] = 1;
			}

			ctrlPoints = new float[size, 4];
			if (!closed)
			{
				ctrlPoints[0, 0] = Q[0, 0];
				ctrlPoints[0, 1] = Q[0, 1];
				ctrlPoints[0, 2] = Q[0, 2];
				ctrlPoints[0, 3] = 1;

				ctrlPoints[1, 0] = Q[0 ,0] + startTang[0];
				ctrlPoints[1, 1] = Q[0, 1] + startTang[1];
				ctrlPoints[1, 2] = Q[0, 2] + startTang[2];
				ctrlPoints[1, 3] = 1;

				ctrlPoints[size - 2, 0] = Q[n - 1 ,0] - endTang[0];
				ctrlPoints[size - 2, 1] = Q[n - 1, 1] - endTang[1];
				ctrlPoints[size - 2, 2] = Q[n - 1, 2] - endTang[2];
				ctrlPoints[size - 2, 3] = 1;

				ctrlPoints[size - 1, 0] = Q[n - 1, 0];
				ctrlPoints[size - 1, 1] = Q[n - 1, 1];
				ctrlPoints[size - 1, 2] = Q[n - 1, 2];
				ctrlPoints[size - 1, 3] = 1;
			}
			else
			{
				ctrlPoints[0, 0] = Q[0, 0];
				ctrlPoints[0, 1] = Q[0, 1];
				ctrlPoints[0, 2] = Q[0, 2];
				ctrlPoints[0, 3] = 1;

				ctrlPoints[1, 0] = Q[0 ,0] + startTang[0];
				ctrlPoints[1, 1] = Q[0, 1] + startTang[1];
				ctrlPoints[1, 2] = Q[0, 2] + startTang[2];
				ctrlPoints[1, 3] = 1;

				ctrlPoints[size - 2, 0] = Q[0 ,0] - startTang[0];
				ctrlPoints[size - 2, 1] = Q[0, 1] - startTang[1];
				ctrlPoints[size - 2, 2] = Q[0, 2] - startTang[2];
				ctrlPoints[size - 2, 3] = 1;

				ctrlPoints[size - 1, 0] = Q[0, 0];
				ctrlPoints[size - 1, 1] = Q[0, 1];
				ctrlPoints[size - 1, 2] = Q[0, 2];
				ctrlPoints[size - 1, 3] = 1;
			}

			// cnt is the index of the last unknown control point: rows 2..cnt are solved, and the
			// other rows are fixed above. Four open points give cnt = 3, so P2 and P3 are unknown.
			int cnt;
			if (closed)
				cnt = n;
			else 
				cnt = n - 1;

			degree = 3;
			float[] N = new float[4];
			float[,] R = new float[cnt + 1, 3];
			float[] _as = new float[cnt + 1];

			// R[t] holds Q[t - 1], the data point that control row t must satisfy at knot t + 2.
			// Rows 2 and cnt use Q directly below, because their equations also carry the known
			// neighbours P1 and P(cnt+1).
			for (t = 3; t < cnt; t++)
			{
				R[t, 0] = Q[t - 1, 0];
				R[t, 1] = Q[t - 1, 1];
				R[t, 2] = Q[t - 1, 2];
			}

			float[] uu = knots;

			// At the first interior knot, N[0..2] multiply P1, P2 and P3. Since P1 is known, P2
			// starts as (Q1 - N0·P1) / N1, and bk carries the running pivot. A zero N[1] would
			// divide by zero.
			this.BasisFuns(4, uu[4], 3, uu, ref N);
			float bk = N[1];
			ctrlPoints[2, 0] = (Q[1, 0] - N[0] * ctrlPoints[1, 0]) / bk;
			ctrlPoints[2, 1] = (Q[1, 1] - N[0] * ctrlPoints[1, 1]) / bk;
			ctrlPoints[2, 2] = (Q[1, 2] - N[0] * ctrlPoints[1, 2]) / bk;
			ctrlPoints[2, 3] = 1;

			// Forward sweep: _as[i] = N[2] / previous pivot, the new pivot is N[1] - N[0]·_as[i],
			// and each row subtracts the previous partial result. With four open points this loop
			// is empty, because i starts at 3 = cnt.
			for (i = 3; i < cnt; i++)
			{
				_as[i] = N[2] / bk;
				this.BasisFuns(i + 2, uu[i + 2], 3, uu, ref N);
				bk = N[1] - N[0] * _as[i];
				ctrlPoints[i, 0] = (R[i, 0] - N[0] * ctrlPoints[i - 1, 0]) / bk;
				ctrlPoints[i, 1] = (R[i, 1] - N[0] * ctrlPoints[i - 1, 1]) / bk;
				ctrlPoints[i, 2] = (R[i, 2] - N[0] * ctrlPoints[i - 1, 2]) / bk;
				ctrlPoints[i, 3] = 1;
			}
			_as[cnt] = N[2] / bk;
			// The last equation also moves the known P(cnt+1), set from the end tangent, to the
			// right-hand side.
			this.BasisFuns(cnt + 2, uu[cnt + 2], 3, uu, ref N);
			bk = N[1] - N[0] * _as[cnt];
			ctrlPoints[cnt, 0] = (Q[cnt - 1, 0] - N[2] * ctrlPoints[cnt + 1, 0] - N[0] * ctrlPoints[cnt - 1, 0]) / bk;
			ctrlPoints[cnt, 1] = (Q[cnt - 1, 1] - N[2] * ctrlPoints[cnt + 1, 1] - N[0] * ctrlPoints[cnt - 1, 1]) / bk;
			ctrlPoints[cnt, 2] = (Q[cnt - 1, 2] - N[2] * ctrlPoints[cnt + 1, 2] - N[0] * ctrlPoints[cnt - 1, 2]) / bk;
			ctrlPoints[cnt, 3] = 1;

			// Back substitution from cnt - 1 down to 2; only x, y, z change, so the weights stay
			// 1. With four points it runs once: P2 -= _as[3]·P3.
			for (i = cnt - 1; i >= 2; i--)
			{
				ctrlPoints[i, 0] = ctrlPoints[i, 0] - _as[i + 1] * ctrlPoints[i + 1, 0];
				ctrlPoints[i, 1] = ctrlPoints[i, 1] - _as[i + 1] * ctrlPoints[i + 1, 1];
				ctrlPoints[i, 2] = ctrlPoints[i, 2] - _as[i + 1] * ctrlPoints[i + 1, 2];
	 
			}

			subdivisions = 100;
		}//GlobalCurveInterpolation

		#endregion


		#region tessellation

		/// <summary>
		/// The setter retessellates and rebuilds the display list at once, unlike SetSubdivision,
		/// which only stores the count.
		/// </summary>
		[Category("Refinement")]
		public int Subdivisions
		{
			get { return subdivisions; } 
			set 
			{ 
				subdivisions = value;
				Tessellate();
			}
		}//Subdivisions

		/// <summary>
		/// chordalErr is ignored; the curve is always resampled at the stored subdivision count.
		/// </summary>
		public override void UpdateRefinement(float chordalErr)
		{
			//This is a fixed tesellation
			Tessellate();
		}//UpdateRefinement

		/// <summary>
		/// Only stores the count. WriteDXF and BuildDisplayLists index vertices by subdivisions, so
		/// Tessellate must run before them after this call.
		/// </summary>
		public void SetSubdivision(int nSegments)
		{
			subdivisions = nSegments;
		}//SetSubdivisions

		/// <summary>
		/// span is only stored here, forwarded to Surface.SetSpan by Extrude and Revolve, and
		/// copied by Duplicate.
		/// </summary>
		public void SetSpan(float length)
		{
			span = length;
		}//SetSpan

		/// <summary>
		/// Samples subdivisions + 1 points at u = i / subdivisions, so it covers the whole curve
		/// when the knot range is 0..1, as the constructors here produce. With 100 subdivisions
		/// there are 101 vertices and 100 segments summed into totalLength. vertices2D is
		/// reallocated but not filled here, and tessTime gets the elapsed milliseconds.
		/// </summary>
		public void Tessellate()
		{
			int start = Environment.TickCount;

			vertices = new float[subdivisions + 1, 3];
			vertices2D = new float[subdivisions + 1, 2];

			for (int i = 0; i < subdivisions + 1; i++)
			{
				float[] temp = CurvePoint((float)i / subdivisions);
				vertices[i, 0] = temp[0];
				vertices[i, 1] = temp[1];
				vertices[i, 2] = temp[2];

			}

			totalLength = 0;
			for (int i = 0; i < subdivisions; i++)
			{
				totalLength += SegmentLength(i);
			}

			tessTime = Environment.TickCount - start;

			BuildDisplayLists();
		}//Tessellate

		/// <summary>
		/// Straight distance between vertex index and index + 1; index must lie in 0..subdivisions
		/// - 1.
		/// </summary>
		public float SegmentLength(int index) // Measure the length of a segment with current indice
		{
			float x1 = vertices[index, 0];
			float y1 = vertices[index, 1];
			float z1 = vertices[index, 2];
			float x2 = vertices[index + 1, 0];
			float y2 = vertices[index + 1, 1];
			float z2 = vertices[index + 1, 2];

			return (float)Math.Sqrt((x2 - x1) * (x2 - x1) + (y2 - y1) * (y2 - y1) + (z2 - z1) * (z2 - z1));
		}

		#endregion


		#region displaying

		public void BuildDisplayLists() 
		{
			// A list id is requested only while drawList is 0, so later calls recompile into the
			// same list. It reads subdivisions + 1 rows of vertices, so Tessellate must have run
			// for the current count.
			if (drawList == 0)
				drawList = gl.GenLists(1);

			gl.NewList(drawList, GL_COMPILE);
			gl.Begin(GL_LINE_STRIP);
				
			for (int i = 0; i < subdivisions + 1; i++) 
			{
				gl.Vertex3f(vertices[i, 0], vertices[i, 1], vertices[i, 2]);
			}
			
			gl.End();
			gl.EndList();
		}//BuildDisplayLists

		/// <summary>
		/// Unlike DrawWireframe, turns lighting off before replaying the list and does not turn it
		/// back on.
		/// </summary>
		public override void Draw()
		{
			gl.Disable(GL_LIGHTING);
			SetOpenGLColor();

			gl.CallList(drawList);
		}//Draw

		public override void DrawWireframe()
		{
			SetOpenGLColor();
			gl.CallList(drawList);
		}//DrawWireframe

		/// <summary>
		/// Divides each homogeneous row by its weight so the polygon is drawn at the Cartesian
		/// control point positions.
		/// </summary>
		public override void DrawControlLines()
		{
			gl.Begin(GL_LINE_STRIP);
			for (int i = 0; i < ctrlPoints.GetLength(0); i++)
			{
				float w = ctrlPoints[i, 3];
				gl.Vertex3f(ctrlPoints[i, 0] / w, ctrlPoints[i, 1] / w, ctrlPoints[i, 2] / w);
			}
			gl.End();
		}//DrawControlLines

		/// <summary>
		/// Emits only vertex calls with no Begin or End of its own, so it relies on a primitive
		/// begun outside this method.
		/// </summary>
		public override void DrawControlPoints()
		{
			for (int i = 0; i < ctrlPoints.GetLength(0); i++)
			{
				float w = ctrlPoints[i, 3];
				gl.Vertex3f(ctrlPoints[i, 0] / w, ctrlPoints[i, 1] / w, ctrlPoints[i, 2] / w);
			}

		}//DrawControlPoints

		#endregion


		#region geometric operations

		//extruding

		public Surface Extrude(float dx, float dy, float dz)
		{
			// The extrusion direction has degree 1 with knots 0,0,1,1. Row 0 is the control net
			// unchanged, and row 1 is the same points moved by (dx, dy, dz) in Cartesian space and
			// re-multiplied by their weight. For a row (2, 4, 6, 2), the point (1, 2, 3) with
			// weight 2, and dx = 1, row 1 gets x = (1 + 1)·2 = 4.
			float[] extrudeKnots = {0, 0, 1, 1};
			int nSize = ctrlPoints.GetLength(0);
			float[,,] vertices = new float[nSize, 2, 4];

			for (int i = 0; i < nSize; i++)
			{
				vertices[i, 0, 0] = ctrlPoints[i, 0];
				vertices[i, 0, 1] = ctrlPoints[i, 1];
				vertices[i, 0, 2] = ctrlPoints[i, 2];
				vertices[i, 0, 3] = ctrlPoints[i, 3];

				float wei = ctrlPoints[i, 3];

				vertices[i, 1, 0] = (ctrlPoints[i, 0] / wei + dx) * wei;
				vertices[i, 1, 1] = (ctrlPoints[i, 1] / wei + dy) * wei;
				vertices[i, 1, 2] = (ctrlPoints[i, 2] / wei + dz) * wei;
				vertices[i, 1, 3] = wei;
			}//for i

			Surface surface = new Surface(knots, extrudeKnots, degree, 1, vertices, color);
			surface.SetSubdivisions(subdivisions, 1);
			// The second span value is the extrusion length, the magnitude of (dx, dy, dz).
			surface.SetSpan(span, (float)Math.Sqrt(dx * dx + dy * dy + dz * dz));

			return surface;
		}//Extrude

		public Surface Extrude(float[] direction)
		{
			return Extrude(direction[0], direction[1], direction[2]);
		}//Extrude

		public Surface Revolve(float[] axisStart, float[] axisDir, float theta, int nSegments)
		{
			int narcs;
			// narcs runs from 1 to 4 by the |theta| thresholds 90, 180 and 270, so |dtheta| never
			// exceeds 90. For example, theta = 200 gives narcs = 3 and dtheta ≈ 66.67. There are
			// 2·narcs + 1 rows of control points around the sweep.
			if (Math.Abs(theta) <= 90f)
				narcs = 1;
			else if (Math.Abs(theta) <= 180f)
				narcs = 2;
			else if (Math.Abs(theta) <= 270f)
				narcs = 3;
			else narcs = 4;

			float dtheta = theta / narcs;
			int nsize = 2 * narcs;
			
			float w1 = (float)Math.Cos(MU.degToRad(dtheta) / 2);

			float angle = 0.0f;
			float[] cosines = new float[narcs + 1];
			float[] sines = new float[narcs + 1];

			// cosines[j] and sines[j] belong to the cumulative angle at the end of arc j; index 0
			// is unused.
			for (int j = 1; j <= narcs; j++)
			{
				angle += dtheta;
				cosines[j] = (float)Math.Cos(MU.degToRad(angle));
				sines[j] = (float)Math.Sin(MU.degToRad(angle));
			}//for j

			float[] P0 = new float[4];
			float[,,] vertices = new float[nsize + 1, ctrlPoints.GetLength(0), 4];

			//Copy control points into the new surface, no change
			for (int i = 0; i < ctrlPoints.GetLength(0); i++)
			{
				//Project control point onto rotation axis
				float w = ctrlPoints[i, 3];
				float[] pv1 = new float[3];
				pv1[0] = ctrlPoints[i, 0] / w;
				pv1[1] = ctrlPoints[i, 1] / w;
				pv1[2] = ctrlPoints[i, 2] / w;
				// onLine is the foot of the perpendicular from the Cartesian control point to the
				// axis, and X0 and r give the direction and radius of its circle. Y0 has the
				// length of axisDir, so the points stay on a circle only for a unit axisDir.
				float[] onLine = PointToLine(axisStart, Vector.Add(axisStart, axisDir), pv1);

				//Compute vector from point to rotation axis
				float[] X0 = Vector.Subtract(pv1, onLine);

				//Compute other axis
				float r = Vector.Length(X0);
				Vector.Normalize(ref X0);
				float[] Y0 = Vector.Cross(axisDir, X0);
				
				vertices[0, i, 0] = ctrlPoints[i, 0];
				vertices[0, i, 1] = ctrlPoints[i, 1];
				vertices[0, i, 2] = ctrlPoints[i, 2];
				vertices[0, i, 3] = ctrlPoints[i, 3];

				P0[0] = ctrlPoints[i, 0] / w;
				P0[1] = ctrlPoints[i, 1] / w;
				P0[2] = ctrlPoints[i, 2] / w;

				float[] t0 = (float[])Y0.Clone();

				// Even rows get the arc end point P2 with the original weight. Odd rows get P1,
				// where the tangent lines at the arc's start and end meet, with weight w1·w. P0
				// and t0 then advance to the end of this arc.
				int index = 0;
				for (int j = 1; j <= narcs; j++)
				{
					float[] P2 = Vector.Add(onLine, Vector.Add(Vector.Multiply(r * cosines[j], X0), Vector.Multiply(r * sines[j], Y0)));
					

					w = ctrlPoints[i, 3];
					vertices[index + 2, i, 0] = P2[0] * w;
					vertices[index + 2, i, 1] = P2[1] * w;
					vertices[index + 2, i, 2] = P2[2] * w;
					vertices[index + 2, i, 3] = w;

					float[] t2 = Vector.Add(Vector.Multiply(-sines[j], X0), Vector.Multiply(cosines[j], Y0)); // P' (u)
					float[] P1 = Intersect3DLines(P0, t0, P2, t2); // intersect 3D line
					w = w1 * ctrlPoints[i, 3];
					vertices[index + 1, i, 0] = P1[0] * w;
					vertices[index + 1, i, 1] = P1[1] * w;
					vertices[index + 1, i, 2] = P1[2] * w;
					vertices[index + 1, i, 3] = w;

					index = index + 2;
					if (j < narcs)
					{
						Array.Copy(P2, P0, 3);
						Array.Copy(t2, t0, 3);
					}

				}//for j
			}//for i

			// Degree 2 with 2·narcs + 4 knots: three 0s, three 1s starting at 2·narcs + 1, and
			// each arc joint doubled. narcs = 2 gives 0,0,0,0.5,0.5,1,1,1; narcs = 1 needs no
			// interior knots, which is why the switch has no case for it.
			int nKnotSize = 3 + 2 * (narcs - 1);
			int extrudeDegree = 2;
			float[] newKnots = new float[nsize + 1 + extrudeDegree + 1];

			int l = nKnotSize;
			for (int k = 0; k < 3; k++)
			{
				newKnots[k] = 0;
				newKnots[l] = 1;
				l++;
			}

			switch (narcs)
			{
				case 2:
					newKnots[3] = 0.5f;
					newKnots[4] = 0.5f;
					break;

				case 3:
					newKnots[3] = (float)(1.0 / 3.0);
					newKnots[4] = (float)(1.0 / 3.0);
					newKnots[5] = (float)(2.0 / 3.0);
					newKnots[6] = (float)(2.0 / 3.0);
					break;

				case 4:
					newKnots[3] = 0.25f;
					newKnots[4] = 0.25f;
					newKnots[5] = 0.5f;
					newKnots[6] = 0.5f;
					newKnots[7] = 0.75f;
					newKnots[8] = 0.75f;
					break;
			}

			// The revolve direction is the surface's first parameter (newKnots, degree 2), and the
			// curve's knots and degree form the second.
			Surface surface = new Surface(newKnots, knots, extrudeDegree, degree, vertices, color);
			surface.SetSubdivisions(nSegments, subdivisions);
			surface.SetSpan(100, span);

			return surface;
		}//revolve methode

		/// <summary>
		/// Reverses the curve's direction in place. Control rows are written back in reverse order,
		/// and each interior knot becomes knots[0] + knots[last] minus the mirrored old knot, while
		/// both end knots stay. For 0,0,0,0.3,1,1,1 the result is 0,0,0,0.7,1,1,1. Vertices and the
		/// display list are not updated.
		/// </summary>
		public void Revert()
		{
			float[,] oldCtrlPoints = (float[,])ctrlPoints.Clone();
			int s = ctrlPoints.GetLength(0) - 1;
			int nCtrl;

			for (nCtrl = 0; nCtrl < ctrlPoints.GetLength(0); nCtrl++)
			{
				ctrlPoints[s, 0] = oldCtrlPoints[nCtrl, 0];
				ctrlPoints[s, 1] = oldCtrlPoints[nCtrl, 1];
				ctrlPoints[s, 2] = oldCtrlPoints[nCtrl, 2];
				ctrlPoints[s, 3] = oldCtrlPoints[nCtrl, 3];
				s--;
			}

			float[] oldKnots = (float[])knots.Clone();
			s = knots.Length - 2;
			for (nCtrl = 1; nCtrl < knots.Length - 1; nCtrl++)
			{
				knots[nCtrl] = knots[0] + (knots[knots.Length - 1] - oldKnots[s]);
				s--;
			}
		}//revert

		#endregion


		#region mathematics

		/// <summary>
		/// Returns x, y, z and a fourth entry of 1, the summed weight divided by itself.
		/// </summary>
		public float[] CurvePoint(float u)
		{
			float[] point = new float[4];

			CurvePoint4D(ctrlPoints.GetLength(0) - 1, degree, knots, ctrlPoints, u, ref point);
			return point;
		}//CurvePoint

		/// <summary>
		/// Sums the p + 1 nonzero basis values times the homogeneous rows span - p..span, then
		/// divides by the summed weight to get Cartesian coordinates; n is the last control point
		/// index.
		/// </summary>
		private void CurvePoint4D(int n, int p, float[] U, float[,] Pw, float u, ref float[] C)
		{
			float[] N = new float[p + 1];
			float[] pnt = new float[4];
			int span = FindSpan(n, p, u, U);

			BasisFuns(span, u, p, U, ref N);

			for (int i = 0; i <= p; i++)
			{
				pnt[0] = pnt[0] + N[i] * Pw[span - p + i, 0];
				pnt[1] = pnt[1] + N[i] * Pw[span - p + i, 1];
				pnt[2] = pnt[2] + N[i] * Pw[span - p + i, 2];
				pnt[3] = pnt[3] + N[i] * Pw[span - p + i, 3];
			}

			for (int i = 0; i < 4; i++)
			{
				C[i] = pnt[i] / pnt[3];
			}
		}//CurvePoint4D

		/// <summary>
		/// NJ holds the basis values in its first p + 1 entries and their first derivatives in the
		/// next p + 1. With A and w the homogeneous sums, C0 = A / w and C1 = (A' - w'·C0) / w, the
		/// quotient rule.
		/// </summary>
		private void ComputeFirstDer(int n, int p, float[] U, float[,] Pw, float u, ref float[] C0, ref float[] C1)
		{
			float[] NJ = new float[(p + 1) * (p + 1)];
			float r = 0;
			float rr = 0;
			int span = FindSpan(n, p, u, U);

			this.DersBasisFuns(span, u, p, 1, U, ref NJ);

			C0[0] = 0; C0[1] = 0; C0[2] = 0;
			C1[0] = 0; C1[1] = 0; C1[2] = 0;
			for (int i = 0; i <= p; i++)
			{
				int nNumber = span - p + i;
				C0[0] = C0[0] + NJ[i] * Pw[nNumber, 0];
				C0[1] = C0[1] + NJ[i] * Pw[nNumber, 1];
				C0[2] = C0[2] + NJ[i] * Pw[nNumber, 2];
				r = r + NJ[i] * Pw[nNumber, 3];
				C1[0] = C1[0] + NJ[p + 1 + i] * Pw[nNumber, 0];
				C1[1] = C1[1] + NJ[p + 1 + i] * Pw[nNumber, 1];
				C1[2] = C1[2] + NJ[p + 1 + i] * Pw[nNumber, 2];
				rr = rr + NJ[p + 1 + i] * Pw[nNumber, 3];
			}

			C0[0] = C0[0] / r;
			C0[1] = C0[1] / r;
			C0[2] = C0[2] / r;
			C1[0] = C1[0] - rr * C0[0];
			C1[1] = C1[1] - rr * C0[1];
			C1[2] = C1[2] - rr * C0[2];
			C1[0] = C1[0] / r;
			C1[1] = C1[1] / r;
			C1[2] = C1[2] / r;
		}//ComputeFirstDer


		/// <summary>
		/// Extends the first-derivative scheme with C2 = (A'' - 2w'·C1 - w''·C0) / w from the third
		/// row of NJ; C0 and C1 are finished before C2 uses them.
		/// </summary>
		private void ComputeSecondDer(int n, int p, float[] U, float[,] Pw, float u, ref float[] C0, ref float[] C1, ref float[] C2)
		{
			float r = 0;
			float rr = 0;
			float rrr = 0;
			// Three rows of p + 1 values: the basis functions and their first and second derivatives.
			float[] NJ = new float[3 * (p + 1)];
			int span = FindSpan(n, p, u, U);

			DersBasisFuns(span, u, p, 2, U, ref NJ);

			C0[0] = 0; C0[1] = 0; C0[2] = 0;
			C1[0] = 0; C1[1] = 0; C1[2] = 0;
			C2[0] = 0; C2[1] = 0; C2[2] = 0;
			for (int i = 0; i <= p; i++)
			{
				int nNumber = span - p + i;
				C0[0] = C0[0] + NJ[i] * Pw[nNumber, 0];
				C0[1] = C0[1] + NJ[i] * Pw[nNumber, 1];
				C0[2] = C0[2] + NJ[i] * Pw[nNumber, 2];
				r = r + NJ[i] * Pw[nNumber, 3];
				C1[0] = C1[0] + NJ[p + 1 + i] * Pw[nNumber, 0];
				C1[1] = C1[1] + NJ[p + 1 + i] * Pw[nNumber, 1];
				C1[2] = C1[2] + NJ[p + 1 + i] * Pw[nNumber, 2];
				rr = rr + NJ[p + 1 + i] * Pw[nNumber, 3];
				C2[0] = C2[0] + NJ[(p + 1) * 2 + i] * Pw[nNumber, 0];
				C2[1] = C2[1] + NJ[(p + 1) * 2 + i] * Pw[nNumber, 1];
				C2[2] = C2[2] + NJ[(p + 1) * 2 + i] * Pw[nNumber, 2];
				rrr = rrr + NJ[(p + 1) * 2 + i] * Pw[nNumber, 3];
			}

			C0[0] = C0[0] / r;
			C0[1] = C0[1] / r;
			C0[2] = C0[2] / r;
			C1[0] = C1[0] - rr * C0[0];
			C1[1] = C1[1] - rr * C0[1];
			C1[2] = C1[2] - rr * C0[2];
			C1[0] = C1[0] / r;
			C1[1] = C1[1] / r;
			C1[2] = C1[2] / r;
			C2[0] = C2[0] - 2 * rr * C1[0];
			C2[1] = C2[1] - 2 * rr * C1[1];
			C2[2] = C2[2] - 2 * rr * C1[2];
			C2[0] = C2[0] - rrr * C0[0];
			C2[1] = C2[1] - rrr * C0[1];
			C2[2] = C2[2] - rrr * C0[2];
			C2[0] = C2[0] / r;
			C2[1] = C2[1] / r;
			C2[2] = C2[2] / r;
		}

		/// <summary>
		/// Works on a copy, LU, with row swaps: the chosen row for column j is recorded in pivot[j]
		/// and swapped up, and each lower row stores its negated multiplier in place of the
		/// eliminated entry. A column whose pivot is zero is left as it is. The factors are then
		/// copied back into A, and pivot[n - 1] is set to its own index.
		/// </summary>
		private void LUDecompose(int n, float[,] A, int[] pivot)
		{

			float[,] LU = new float[n, n];
			Array.Copy(A, LU, n * n);
			int end = n - 1;
			int row, j, k, r, i;
			int pivot_row;
			float a_pivot, m;

			for (j = 0; j < n; j++)
			{
				pivot[j] = j;
			}
			int parity = 1;

			if (end >= 1)
			{
				for(j = 0; j < end; j++)
				{
					row = j + 1;
					float A_elt = Math.Abs(A[j, j]);
					pivot_row = j;
					for (k = row; k < n; k++)
					{
						float A_elt_2 = Math.Abs(A[k, j]);
						if (A_elt_2 > A_elt)
						{
							A_elt = A_elt_2;
							pivot_row = k;
						}
					}

					pivot[j] = pivot_row;
					if (LU[pivot_row, j] != 0)
					{
						if (pivot_row != j)
						{
							for (r = j; r < n; r++)
							{
								float tmp = LU[pivot_row, r];
								LU[pivot_row, r] = LU[j, r];
								LU[j, r] = tmp;
							}

							parity = -parity;
						}

						a_pivot = LU[j, j];
						for (i = row; i < n; i++)
						{
							m = -LU[i, j] / a_pivot;
							LU[i, j] = m;

							for (r = row; r < n; r++)
							{
								LU[i, r] = LU[i, r] + m * LU[j, r];
							}
						}
					}
				}
			}//if end >= 1

			pivot[end] = end;

			Array.Copy(LU, A, n * n);
		}//LUDecompose

		/// <summary>
		/// Turns LUDecompose's factors into the inverse in place. The first loop inverts the upper
		/// triangle column by column. The second applies the stored negated multipliers from the
		/// last column backwards and undoes the recorded row swaps as column swaps in reverse
		/// order. A zero diagonal gives 1 / 0, which in float is infinity rather than an exception.
		/// </summary>
		private void LUInvert(int n, float[,] inv, int[] pivot)
		{
			float[] tmp = new float[n];
			int end = n - 1;
			int k, r;

			for (k = 0; k < n; k++)
			{
				float d = 1 / inv[k, k];
				inv[k, k] = d;
				d = -d;
				for (r = 0; r < k; r++)
				{
					inv[r, k] = inv[r, k] * d;
				}

				int col = k + 1;
				if (end >= col)
				{
					int i;
					for (i = col; i < n; i++)
					{
						d = inv[k, i];
						inv[k, i] = 0;
						int j;
						for (j = 0; j < col; j++)
						{
							inv[j, i] = inv[j, i] + d * inv[j, k];
						}
					}
				}
			}//for k


			if (end >= 1)
			{
				int i;
				for (i = 0; i < end; i++)
				{
					k = end - i - 1;
					int row = k + 1;
					int c;
					for (c = row; c < n; c++)
					{
						tmp[c] = inv[c, k];
						inv[c, k] = 0;
					}

					for (c = row; c < n; c++)
					{
						float xc = tmp[c];
						int j;
						for (j = 0; j < n; j++)
						{
							inv[j, k] = inv[j, k] + xc * inv[j, c];
						}
					}

					int pivot_row = pivot[k];
					if (pivot_row != k)
					{
						for (r = 0; r < n; r++)
						{	
							// tmp[0] is reused as swap scratch; the column values copied into tmp
							// earlier have already been consumed.
							tmp[0] = inv[r, k];
							inv[r, k] = inv[r, pivot_row];
							inv[r, pivot_row] = tmp[0];
						}
					}
				}
			}//if end >= 1
		}//LUInvert

		#endregion

		/// <summary>
		/// d = (point - start)·delta / |delta|², and the result is start + d·delta; coinciding ends
		/// make v zero. Example: start (0,0,0), end (0,0,2) and point (1,0,1) give c = 2, v = 4, d
		/// = 0.5 and the result (0,0,1).
		/// </summary>
		private float[] PointToLine(float[] lineStart, float[] lineEnd, float[] point)
		{
			// Takes a point in 3D space and returns the point on the infinite line that
			// is closest to it
			float[] lineDelta = Vector.Subtract(lineEnd, lineStart);
			float[] q = Vector.Subtract(point, lineStart);
			float c = Vector.Dot(q, lineDelta);
			float v = Vector.Dot(lineDelta, lineDelta);
			float d = c / v;
			return Vector.Add(lineStart, Vector.Multiply(d, lineDelta));
		}//PointToLine

		/// <summary>
		/// intersectNormal lies in the plane of t1 and t2 and is perpendicular to t1, so the plane
		/// through p1 with that normal contains the first line. The result is where p2 + s·t2 meets
		/// that plane. Parallel directions make distance zero.
		/// </summary>
		protected float[] Intersect3DLines(float[] p1, float[] t1, float[] p2, float[] t2)
		{
			// Intersects 2 3D lines

			// Construct normal between both direction vectors.
			float[] normal = Vector.Cross(t1, t2);

			// Construct cross product between  t1 and normal.
			float[] intersectNormal = Vector.Cross(normal, t1);

			// Compute Distance
			float distance = Vector.Dot(intersectNormal, t2);

			// Distance between p1 and p2
			float[] intersectPoint = Vector.Subtract(p1, p2);

			// Get the dot product of p1 and p2 along that intersect normal.
			float v = Vector.Dot(intersectNormal, intersectPoint);

			// Compute intersection
			return Vector.Add(p2, Vector.Multiply(v / distance, t2));
		}//Intersect3DLines

		#region graphical selection support

		/// <summary>
		/// Replays the same list as Draw, after passing indexMappedColor's R, G and B to
		/// gl.Color3ub, and leaves lighting untouched.
		/// </summary>
		public override void DrawForSelection(Color indexMappedColor)
		{
			gl.Color3ub(indexMappedColor.R, indexMappedColor.G, indexMappedColor.B);
			gl.CallList(drawList);
		}

		#endregion


		#region other

		/// <summary>
		/// Clones knots and ctrlPoints so the copy shares no control data, and carries over
		/// subdivisions and span; the copy is not tessellated here.
		/// </summary>
		public override openglFramework.Standard.EntityStandard Duplicate()
		{
			float[,] newCtrlPts = (float[,])ctrlPoints.Clone();
			float[] newKnots = (float[])knots.Clone();
			Curve cc = new Curve(newKnots, degree, newCtrlPts, color);
			cc.subdivisions = subdivisions;
			cc.span = span;
			return cc;
		}//Duplicate

		//Transform only the globe coordinates
		public override void ApplyTransform(Geometry.Transformation t)
		{
			// Divides x, y, z by the weight, passes them by reference to t.Apply, then multiplies
			// by the same weight, so the weight column is unchanged. Vertices and the display list
			// are not refreshed here.
			for (int i = 0; i < ctrlPoints.GetLength(0); i++)
			{
				float w = ctrlPoints[i, 3];
				ctrlPoints[i, 0] = ctrlPoints[i, 0] / w;
				ctrlPoints[i, 1] = ctrlPoints[i, 1] / w;
				ctrlPoints[i, 2] = ctrlPoints[i, 2] / w;

				t.Apply(ref ctrlPoints[i, 0], ref ctrlPoints[i, 1], ref ctrlPoints[i, 2]);


				ctrlPoints[i,0] *= w;
				ctrlPoints[i,1] *= w; 
				ctrlPoints[i,2] *= w;
			}
		}//ApplyTransform


		public override void AddIgesEntities(ArrayList igesEntities, ref int index)
		{
				//Create the daughter wich will write the required files data structure and include them in the igesEntities
				bool nonRat = true;
				// nonRat stays true only when every weight equals the first one, and it reaches
				// RationalBSplineCurve as 1 or 0.
				float wei = ctrlPoints[0, 3];
				for (int i = 0; i < ctrlPoints.GetLength(0); i++) 
				{
					if (ctrlPoints[i, 3] != wei) {nonRat = false;}

				}
				RationalBSplineCurve specCurve = new RationalBSplineCurve(knots, degree, ctrlPoints, 0, false, false, Convert.ToInt32(nonRat), false, color);
				// The same index variable is passed by ref to CreateChildren and then AssignID
				// before the entity is added to igesEntities.
				specCurve.CreateChildren(ref index);
				specCurve.AssignID(ref index);
				specCurve.AddToTheList(igesEntities);
		}//AddIgesEntities

		public override void WriteDXF(Dxf dxf, System.IO.TextWriter tw)
		{
			// Writes one LINE per tessellated segment, vertex i to i + 1, in the curve's color;
			// vertices must match the current subdivision count.
			for (int i = 0; i < subdivisions; i++)
				dxf.WriteLINE(vertices[i, 0], vertices[i, 1], vertices[i, 2], vertices[i + 1, 0], vertices[i + 1, 1], vertices[i + 1, 2], color, tw);
		}//WriteDXF

		public override void UpdateDisplayLists()
		{
			// Recompiles from the existing vertices without resampling the curve.
			BuildDisplayLists();
		}//UpdateDisplayLists

		#endregion


		#region projection

		/// <summary>
		/// Runs a Newton iteration on f(u) = C'(u)·(C(u) - p), with next = u - f / (C''·(C - p) +
		/// |C'|²). Both the guess and each step are passed through boundTo with the first and last
		/// knot. It stops when the point is within e1 of p, when the cosine test against e2 passes,
		/// when the step is too small, or after maxTry evaluations.
		/// </summary>
		public void ProjectOn(float[] p, float guess, ref float u, ref float[] r, float e1, float e2, int maxTry)
		{
			// Newton iteration for the point on the curve closest to p
			float[] point = new float[3];
			float[] firstDer = new float[3];
			float[] secondDer = new float[3];
			int tries = 0;
			u = guess;
			boundTo(ref u, knots[0], knots[knots.Length - 1]);

			while (true)
			{
				tries++;
				// With maxTry below 1 this returns before any evaluation, so r becomes the
				// zero-filled array. In this exit r is replaced by the local array instead of
				// being copied into, and u may be a parameter that was never evaluated.
				if (tries > maxTry)
				{
					r = point;
					return;
				}

				ComputeSecondDer(ctrlPoints.GetLength(0) - 1, degree, knots, ctrlPoints, u, ref point, ref firstDer, ref secondDer);

				// point coincidence
				float dist2 = Vector.Norm2(Vector.Subtract(point, p));
				if (dist2 < e1 * e1)
				{
					r[0] = point[0];
					r[1] = point[1];
					r[2] = point[2];
					return;
				}

				// zero cosine
				float dot = Vector.Dot(firstDer, Vector.Subtract(point, p));
				float cosine, next;
				float[] dotVector = new float[3];
				dotVector[0] = dot;
				dotVector[1] = dot;
				dotVector[2] = dot;
				cosine = Vector.Norm(dotVector);
				cosine /= Vector.Norm(firstDer) * Vector.Norm(Vector.Subtract(point, p));
				if (cosine < e2)
				{
					r[0] = point[0];
					r[1] = point[1];
					r[2] = point[2];
					return;
				}

				next = u - Vector.Dot(firstDer, Vector.Subtract(point, p)) / (Vector.Dot(secondDer, Vector.Subtract(point, p)) + Vector.Norm2(firstDer));
				// The next test estimates how far the point would move as |(next - u)·C'| and
				// stops when that is under e1; on that exit u is left at the evaluated value, not
				// next.
				boundTo(ref next, knots[0], knots[knots.Length - 1]);

				// parameter change too small
				if (Vector.Norm2(Vector.Multiply(next - u, firstDer)) < e1 * e1)
				{
					r[0] = point[0];
					r[1] = point[1];
					r[2] = point[2];
					return;
				}

				u = next;
			}
		}//ProjectOn

		#endregion

	}
}
