/*
 * Builds straight segments as degree-1 NURBS curves: two control points with weight 1 and a
 * clamped knot vector, so the curve runs from the first point at parameter 0 to the second at
 * parameter 1. Each constructor also sets one subdivision and stores span as the Euclidean
 * distance between the endpoints.
 */
using System;
using System.Drawing;

namespace openglFramework.Nurbs
{
    /// <summary>Creates 1D Linear NURBS.</summary>
    /// <remarks>
    /// <code>
    ///  Knots:   [0.0 0.0 1.0 1.0]
    ///  Poles:   [p1 p2]
    /// </code>
    /// </remarks>
	[Serializable]
	public class Line : Curve
	{
		public Line(float x1,float y1,float z1,float x2,float y2,float z2,Color color) : base(color)
		{
			this.knots = new float[] {0.0f,0.0f,1.0f,1.0f};
			this.ctrlPoints = new float[2,4];
			this.ctrlPoints[0,0] = x1;
			this.ctrlPoints[0,1] = y1;
			this.ctrlPoints[0,2] = z1;
			this.ctrlPoints[0,3] = 1.0f;
			this.ctrlPoints[1,0] = x2;
			this.ctrlPoints[1,1] = y2;
			this.ctrlPoints[1,2] = z2;
			this.ctrlPoints[1,3] = 1.0f;
			this.degree = 1;
			this.subdivisions = 1;
			// For (0,0,0) to (3,4,12) this gives sqrt(9+16+144) = 13.
			this.span = (float) Math.Sqrt( (x2-x1)*(x2-x1)+(y2-y1)*(y2-y1)+(z2-z1)*(z2-z1) );
		}

		public Line(float x1,float y1,float x2,float y2,Color color) : base(color)
		{
			// The two-dimensional overloads put both points in the z = 0 plane and measure span in
			// x and y only, so (0,0) to (3,4) gives 5.
			this.knots = new float[] {0.0f,0.0f,1.0f,1.0f};
			this.ctrlPoints = new float[2,4];
			this.ctrlPoints[0,0] = x1;
			this.ctrlPoints[0,1] = y1;
			this.ctrlPoints[0,2] = 0.0f;
			this.ctrlPoints[0,3] = 1.0f;
			this.ctrlPoints[1,0] = x2;
			this.ctrlPoints[1,1] = y2;
			this.ctrlPoints[1,2] = 0.0f;
			this.ctrlPoints[1,3] = 1.0f;
			this.degree = 1;
			this.subdivisions = 1;
			this.span = (float) Math.Sqrt( (x2-x1)*(x2-x1)+(y2-y1)*(y2-y1) );
		}

		/// <summary>
		/// Unlike the others, this overload passes no color to the base constructor.
		/// </summary>
		public Line(float x1,float y1,float x2,float y2)
		{
			this.knots = new float[] {0.0f,0.0f,1.0f,1.0f};
			this.ctrlPoints = new float[2,4];
			this.ctrlPoints[0,0] = x1;
			this.ctrlPoints[0,1] = y1;
			this.ctrlPoints[0,2] = 0.0f;
			this.ctrlPoints[0,3] = 1.0f;
			this.ctrlPoints[1,0] = x2;
			this.ctrlPoints[1,1] = y2;
			this.ctrlPoints[1,2] = 0.0f;
			this.ctrlPoints[1,3] = 1.0f;
			this.degree = 1;
			this.subdivisions = 1;
			this.span = (float) Math.Sqrt( (x2-x1)*(x2-x1)+(y2-y1)*(y2-y1) );
		}
	}
}
