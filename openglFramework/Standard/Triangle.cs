using System;
using System.Collections;
using System.Drawing;
using System.IO;
using OpenGL;

namespace openglFramework.Standard
{
	/// <summary>
	/// A planar triangle, flat shaded with the normal of its three vertices.
	/// </summary>
	[Serializable]
	public class Triangle : EntityProfessional
	{
		protected float[] normal;

		public Triangle(float p1x, float p1y, float p1z, float p2x, float p2y, float p2z,
			float p3x, float p3y, float p3z, Color color) : base(color)
		{
			vertices = new float[3, 3];
			vertices2D = new float[3, 2];
			vertices[0, 0] = p1x; vertices[0, 1] = p1y; vertices[0, 2] = p1z;
			vertices[1, 0] = p2x; vertices[1, 1] = p2y; vertices[1, 2] = p2z;
			vertices[2, 0] = p3x; vertices[2, 1] = p3y; vertices[2, 2] = p3z;
			UpdateNormal();
		}

		public Triangle(float[] p1, float[] p2, float[] p3, Color color) :
			this(p1[0], p1[1], p1[2], p2[0], p2[1], p2[2], p3[0], p3[1], p3[2], color)
		{
		}

		protected void UpdateNormal()
		{
			normal = Geometry.Vector.Normal(
				new float[3] {vertices[0, 0], vertices[0, 1], vertices[0, 2]},
				new float[3] {vertices[1, 0], vertices[1, 1], vertices[1, 2]},
				new float[3] {vertices[2, 0], vertices[2, 1], vertices[2, 2]});
			Geometry.Vector.Normalize(ref normal);
		}

		/// <summary>
		/// Half the length of the cross product of two edges.
		/// </summary>
		public static float Area3D(float x1, float y1, float z1, float x2, float y2, float z2, float x3, float y3, float z3)
		{
			float[] n = Geometry.Vector.Cross(new float[] {x2 - x1, y2 - y1, z2 - z1}, new float[] {x3 - x1, y3 - y1, z3 - z1});
			return Geometry.Vector.Length(n) / 2;
		}

		/// <summary>
		/// Signed volume of the prism between the triangle and the plane z = 0: the area projected
		/// on xy (positive counterclockwise) times the mean height.
		/// </summary>
		public static float VolumeUnder(float x1, float y1, float z1, float x2, float y2, float z2, float x3, float y3, float z3)
		{
			return (x1 * (y2 - y3) + x2 * (y3 - y1) + x3 * (y1 - y2)) / 2 * (z1 + z2 + z3) / 3;
		}

		protected void Vertices3f()
		{
			gl.Vertex3f(vertices[0, 0], vertices[0, 1], vertices[0, 2]);
			gl.Vertex3f(vertices[1, 0], vertices[1, 1], vertices[1, 2]);
			gl.Vertex3f(vertices[2, 0], vertices[2, 1], vertices[2, 2]);
		}

		public override void Draw()
		{
			SetOpenGLColor();
			DrawWithoutColor();
		}

		public override void DrawWithoutColor()
		{
			gl.Enable(gl.GL_LIGHTING);
			gl.Begin(gl.GL_TRIANGLES);
			gl.Normal3fv(normal);
			Vertices3f();
			gl.End();
		}

		public override void DrawEdges()
		{
			SetOpenGLColor();
			gl.Disable(gl.GL_LIGHTING);
			gl.Begin(gl.GL_LINE_LOOP);
			Vertices3f();
			gl.End();
		}

		public override void DrawWireframe()
		{
			DrawEdges();
		}

		public override void DrawForShadow()
		{
			gl.Begin(gl.GL_TRIANGLES);
			Vertices3f();
			gl.End();
		}

		/// <summary>
		/// Vertices only; the caller wraps them in a line primitive.
		/// </summary>
		public override void DrawNormals()
		{
			gl.Vertex3f(vertices[0, 0], vertices[0, 1], vertices[0, 2]);
			gl.Vertex3f(vertices[0, 0] + normal[0], vertices[0, 1] + normal[1], vertices[0, 2] + normal[2]);
		}

		public override void DrawForSelection(Color indexMappedColor)
		{
			gl.Color3ub(indexMappedColor.R, indexMappedColor.G, indexMappedColor.B);
			DrawForShadow();
		}

		/// <summary>
		///	Negates the normal and swaps vertices 2 and 3 to reverse the winding.
		/// </summary>
		public override void FlipNormal()
		{
			normal[0] = -normal[0];
			normal[1] = -normal[1];
			normal[2] = -normal[2];
			for (int j = 0; j < 3; j++)
			{
				float tmp = vertices[1, j];
				vertices[1, j] = vertices[2, j];
				vertices[2, j] = tmp;
			}
		}

		public override EntityStandard Duplicate()
		{
			return new Triangle(vertices[0, 0], vertices[0, 1], vertices[0, 2],
				vertices[1, 0], vertices[1, 1], vertices[1, 2],
				vertices[2, 0], vertices[2, 1], vertices[2, 2], color);
		}

		/// <summary>
		/// A ruled surface between the edges 1-2 and 1-3, closing to a point at vertex 1.
		/// </summary>
		public override void AddIgesEntities(ArrayList igesEntities, ref int index)
		{
			Iges.Line cv1 = new Iges.Line(vertices[0, 0], vertices[0, 1], vertices[0, 2], vertices[1, 0], vertices[1, 1], vertices[1, 2], "01010000");
			cv1.AssignID(ref index); cv1.AddToTheList(igesEntities);
			Iges.Line cv2 = new Iges.Line(vertices[0, 0], vertices[0, 1], vertices[0, 2], vertices[2, 0], vertices[2, 1], vertices[2, 2], "01010000");
			cv2.AssignID(ref index); cv2.AddToTheList(igesEntities);
			Iges.RuledSurface ruledSurface = new Iges.RuledSurface(cv1.EntityID, cv2.EntityID, 0, color);
			ruledSurface.CreateChildren(ref index);
			ruledSurface.AssignID(ref index); ruledSurface.AddToTheList(igesEntities);
		}

		public override int NumberOfTriangles()
		{
			return 1;
		}

		/// <summary>
		/// One 50-byte facet, as Quad writes each of its two.
		/// </summary>
		public override void WriteBinaryIXLATO(BinaryWriter bw)
		{
			bw.Write(normal[0]);
			bw.Write(normal[1]);
			bw.Write(normal[2]);
			for (int i = 0; i < 3; i++)
			{
				bw.Write(vertices[i, 0]);
				bw.Write(vertices[i, 1]);
				bw.Write(vertices[i, 2]);
			}
			bw.Write((short)((color.B*31/255 << 10) + (color.G*31/255 << 5) + color.R*31/255));
		}

		/// <summary>
		/// A 3DFACE whose fourth corner repeats the third; Dxf.Read3DFACE reads it back as a
		/// Triangle.
		/// </summary>
		public override void WriteDXF(Dxf dxf, TextWriter tw)
		{
			float[] p3 = new float[3] {vertices[2, 0], vertices[2, 1], vertices[2, 2]};
			dxf.Write3DFACE(
				new float[3] {vertices[0, 0], vertices[0, 1], vertices[0, 2]},
				new float[3] {vertices[1, 0], vertices[1, 1], vertices[1, 2]},
				p3, p3, color, tw);
		}
	}
}
