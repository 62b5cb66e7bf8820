/*
 * Describes a straight trimming segment in a surface's parameter space by wrapping a tessellated
 * Line, and converts it to IGES either as a 2D polyline of parameters or as a 3D polyline of
 * points on the surface. Coordinates are divided by uSpan and vSpan to map them into the surface's
 * unit parameter range.
 */
using System;
using openglFramework.Iges;

namespace openglFramework.Nurbs
{
	/// <summary>
	/// Summary description for TrimLine.
	/// </summary>
	[Serializable]
	public class TrimLine : TrimEntity
	{
		private float x1;
		private float y1;
		private float x2;
		private float y2;
		private Line nl;

		public TrimLine(float x1,float y1,float x2,float y2,int nSegments) : base(nSegments)
		{
			this.x1 = x1;
			this.y1 = y1;
			this.x2 = x2;
			this.y2 = y2;
			this.nl = new Line(x1,y1,x2,y2);
			this.nl.SetSubdivision(nSegments);
			this.nl.Tessellate();
		}

		public TrimLine(float x1,float y1,float x2,float y2)
		{
			this.x1 = x1;
			this.y1 = y1;
			this.x2 = x2;
			this.y2 = y2;
			this.nl = new Line(x1,y1,x2,y2);
			this.nl.SetSubdivision(this.subdivisions);
			this.nl.Tessellate();
		}

		/// <summary>
		/// Writes nl.Subdivisions vertices starting at index and advances index by the same count,
		/// so the caller's nodes array must have room for them.
		/// </summary>
		public override void GetNodes(ref int index, ref float[,] nodes,float uSpan,float vSpan)
		{
			for(int i=0;i<this.nl.Subdivisions;i++)
			{
				nodes[index,0] = this.nl.Vertices[i,0];
				nodes[index,1] = this.nl.Vertices[i,1];
				nodes[index,0] /= uSpan;//x=x/uSpan;
				nodes[index,1] /= vSpan;//y=y/vSpan;
				index++;
			}
		}

		public override Entity GetGeometricIgesEntity(Surface s,float uSpan,float vSpan)
		{
			int st = this.nl.Subdivisions;
			float[,] pnts = new float[st+1,3];
			// With st = 4 the line is sampled at 0, 0.25, 0.5, 0.75 and 1, giving st + 1 points;
			// with uSpan 10, x = 5 becomes u = 0.5 before the surface is evaluated.
			for(int i=0;i<=st;i++)
			{
				float[] r = this.nl.CurvePoint(((float) i)/st);
				float[] sp = s.SurfacePoint(r[0]/uSpan,r[1]/vSpan);
				pnts[i,0] = sp[0];
				pnts[i,1] = sp[1];
				pnts[i,2] = sp[2];
			}
			return new CopiousDataEntity3D(pnts);
		}

		public override Entity GetParametricIgesEntity(float uSpan,float vSpan)
		{
			int st = this.nl.Subdivisions;
			float[,] pnts = new float[st+1,2];
			for(int i=0;i<=st;i++)
			{
				float[] tmp = this.nl.CurvePoint(((float) i)/st);
				pnts[i,0] = tmp[0]/uSpan;
				pnts[i,1] = tmp[1]/vSpan;
			}
			return new CopiousDataEntity2D(pnts);
		}
	}
}
