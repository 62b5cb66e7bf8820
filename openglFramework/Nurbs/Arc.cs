using System;
using System.Drawing;
using openglFramework.Geometry;

namespace openglFramework.Nurbs
{
	/// <summary>
	/// A circular arc as a rational quadratic NURBS: centre, the unit axes xAxis and yAxis of its
	/// plane, radius, start angle and sweep in degrees (negative turns clockwise).
	/// </summary>
	/// <remarks>
	/// As in Curve.Revolve, the sweep is split into at most four arcs of no more than 90 degrees,
	/// each with its middle control point weighted by the cosine of half its angle.
	/// </remarks>
	[Serializable]
	public class Arc : Curve
	{
		public Arc(float[] center, float[] xAxis, float[] yAxis, float radius, float startAngle, float deltaAngle)
		{
			MakeArc(center, xAxis, yAxis, radius, startAngle, deltaAngle);
		}

		public Arc(float[] center, float[] xAxis, float[] yAxis, float radius, float startAngle, float deltaAngle, Color color) : base(color)
		{
			MakeArc(center, xAxis, yAxis, radius, startAngle, deltaAngle);
		}

		private void MakeArc(float[] center, float[] xAxis, float[] yAxis, float radius, float startAngle, float deltaAngle)
		{
			int narcs;
			if (Math.Abs(deltaAngle) <= 90f)
				narcs = 1;
			else if (Math.Abs(deltaAngle) <= 180f)
				narcs = 2;
			else if (Math.Abs(deltaAngle) <= 270f)
				narcs = 3;
			else narcs = 4;

			float dtheta = deltaAngle / narcs;
			float w1 = (float)Math.Cos(MU.degToRad(dtheta) / 2);
			degree = 2;
			ctrlPoints = new float[2 * narcs + 1, 4];

			float angle = startAngle;
			float[] P0 = ArcPoint(center, xAxis, yAxis, radius, angle);
			float[] T0 = ArcTangent(xAxis, yAxis, angle);
			SetCtrlPoint(0, P0, 1);
			for (int j = 1; j <= narcs; j++)
			{
				angle += dtheta;
				float[] P2 = ArcPoint(center, xAxis, yAxis, radius, angle);
				float[] T2 = ArcTangent(xAxis, yAxis, angle);
				// The middle point is where the tangents at the two ends meet.
				SetCtrlPoint(2 * j - 1, Intersect3DLines(P0, T0, P2, T2), w1);
				SetCtrlPoint(2 * j, P2, 1);
				P0 = P2;
				T0 = T2;
			}

			// Knots 0,0,0, a double knot at each inner arc end, 1,1,1.
			knots = new float[2 * narcs + 4];
			for (int k = 0; k < 3; k++)
			{
				knots[k] = 0;
				knots[2 * narcs + 1 + k] = 1;
			}
			for (int j = 1; j < narcs; j++)
			{
				knots[2 * j + 1] = (float)j / narcs;
				knots[2 * j + 2] = (float)j / narcs;
			}

			span = radius * Math.Abs(MU.degToRad(deltaAngle));
		}

		private static float[] ArcPoint(float[] center, float[] xAxis, float[] yAxis, float radius, float angle)
		{
			float a = MU.degToRad(angle);
			return Vector.Add(center, Vector.Add(Vector.Multiply(radius * (float)Math.Cos(a), xAxis), Vector.Multiply(radius * (float)Math.Sin(a), yAxis)));
		}

		private static float[] ArcTangent(float[] xAxis, float[] yAxis, float angle)
		{
			float a = MU.degToRad(angle);
			return Vector.Add(Vector.Multiply(-(float)Math.Sin(a), xAxis), Vector.Multiply((float)Math.Cos(a), yAxis));
		}

		/// <summary>Stores p with weight w in homogeneous form (x·w, y·w, z·w, w).</summary>
		private void SetCtrlPoint(int i, float[] p, float w)
		{
			ctrlPoints[i, 0] = p[0] * w;
			ctrlPoints[i, 1] = p[1] * w;
			ctrlPoints[i, 2] = p[2] * w;
			ctrlPoints[i, 3] = w;
		}
	}
}
