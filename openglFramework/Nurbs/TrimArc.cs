/*
 * Represents a circular trimming arc in a surface's parameter plane. The constructor builds and
 * tessellates an Arc in the z = 0 plane; GetNodes copies its vertices into a caller's node array,
 * and the IGES methods resample it to a 0.01 chordal tolerance, as 2D points or mapped through a
 * Surface. x is divided by uSpan and y by vSpan.
 */
using openglFramework.Standard;
using openglFramework.Iges;

namespace openglFramework.Nurbs
{
	[System.Serializable()]
	public class TrimArc : TrimEntity
	{
		float xCenter, yCenter;
		float radius;
		float startAngle;
		float deltaAngle;
		Arc na;

		public TrimArc (float xCenter, float yCenter, float radius, float startAngle, float deltaAngle, int nSegments) : base(nSegments)
		{
			this.xCenter = xCenter;
			this.yCenter = yCenter;
			this.radius = radius;
			this.startAngle = startAngle;
			this.deltaAngle = deltaAngle;

			na = new Arc (new float[]{xCenter,yCenter,0}, new float[]{1,0,0}, new float[]{0,1,0}, radius, startAngle, deltaAngle);
			this.deltaAngle = deltaAngle;
			na.SetSubdivision(nSegments);
			na.Tessellate();
		}

		public override void GetNodes (ref int index, ref float[,] nodes, float uSpan, float vSpan)
		{
			// index is advanced past the nodes written, so the next call continues after them.
			for (int i=0;i<subdivisions;i++)
			{
				float x = na.Vertices[i,0];
				float y = na.Vertices[i,1];

				nodes[index,0] = x/uSpan;
				nodes[index,1] = y/vSpan;

				index++;
			}
		}

		public override openglFramework.Iges.Entity GetGeometricIgesEntity (Surface s, float uSpan, float vSpan)
		{
			int segments = NumberOfSegments(radius, deltaAngle, 0.01f);

			float[,] nodes = new float[segments+1,3];
			for (int i=0;i<=segments;i++)
			{
				float[] p = na.CurvePoint((float)i/segments);
				float[] sp = s.SurfacePoint(p[0]/uSpan, p[1]/vSpan);
				nodes[i,0] = sp[0];
				nodes[i,1] = sp[1];
				nodes[i,2] = sp[2];
			}

			return new CopiousDataEntity3D(nodes);
		}

		public override openglFramework.Iges.Entity GetParametricIgesEntity (float uSpan, float vSpan)
		{
			int segments = NumberOfSegments(radius, deltaAngle, 0.01f);

			float[,] nodes = new float[segments+1,2];
			for (int i=0;i<=segments;i++)
			{
				float[] p = na.CurvePoint((float)i/segments);
				nodes[i,0] = p[0]/uSpan;
				nodes[i,1] = p[1]/vSpan;
			}

			return new CopiousDataEntity2D(nodes);
		}

		public static int NumberOfSegments (float radius, float deltaAngle, float chordalErr)
		{
			float absAngle = System.Math.Abs(deltaAngle);
			// A segment with half-angle t where cos t = (r - err)/r keeps the chord within err of
			// the arc, so pi/t segments make a full turn, scaled by degrees/360. For r = 1, err =
			// 0.01, 90 degrees: 22.2 * 0.25 = 5.55, rounded to 6.
			int m = (int)(System.Math.Round(System.Math.PI/System.Math.Acos((radius-chordalErr)/radius)*absAngle/360.0));
			if (m < 2) m = 2;

			return m;
		}
	}
}
