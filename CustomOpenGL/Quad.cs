/*
 * Holds a four-cornered surface as a 4×3 corner array from the base class, draws it through OpenGL
 * immediate mode and exports it to IGES, a binary triangle format and DXF. Each constructor fills
 * the corners and then calls UpdateNormal, so the cached unit normal follows the first three
 * corners. FlipNormal changes the normal and the corner order together. The two colours given at
 * construction drive Draw, while the inherited color drives the exports.
 */
using System;
using System.Collections;
using System.Drawing;
using System.Windows.Forms;
using System.Drawing.Imaging;

using System.IO;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Windows.Forms.Design;

using OpenGL;
using openglFramework.Geometry;
using openglFramework.Standard;
using openglFramework.Iges;
using openglFramework;

namespace CustomOpenGL
{
	[Serializable]
	public class Quad:CustomEntity
	{
		/// <summary>
		/// Filled only by the ArrayList constructor; ArrayList.Clone is shallow, so the float
		/// arrays stay shared with the caller's list.
		/// </summary>
		public ArrayList points = new ArrayList();
		/// <summary>
		/// Unit normal cached by UpdateNormal and sent once per quad in Draw, so all four corners
		/// are lit alike.
		/// </summary>
		protected float[] normal;

		private Color defaultColor;
		private Color selectedColor;

		/// <summary>
		/// All corners stay at zero here, so the normal is computed from three identical points.
		/// </summary>
		public Quad()
		{
			vertices = new float[4,3];
			vertices2D = new float[4,2];
			UpdateNormal();
		}
		//CONSTRUCTOR CON PUNTOS Y COLOR
		public Quad(float p1x, float p1y, float p1z, float p2x, float p2y, float p2z, float p3x, float p3y, float p3z, float p4x, float p4y, float p4z, Color unselected, Color selected)
			:base (unselected)
		{
			vertices = new float[4,3];
			vertices2D = new float[4,2];

			vertices[0,0] = p1x;
			vertices[0,1] = p1y;
			vertices[0,2] = p1z;
			vertices[1,0] = p2x;
			vertices[1,1] = p2y;
			vertices[1,2] = p2z;
			vertices[2,0] = p3x;
			vertices[2,1] = p3y;
			vertices[2,2] = p3z;
			vertices[3,0] = p4x;
			vertices[3,1] = p4y;
			vertices[3,2] = p4z;

			UpdateNormal();

			defaultColor = unselected;
			selectedColor = selected;
		}
		//CONSTRUCTOR CON ARRAYS DE PUNTOS
		public Quad(float[] p1, float[] p2, float[] p3, float[] p4, Color unselected, Color selected)
			:base (unselected)
		{
			vertices = new float[4,3];
			vertices2D = new float[4,2];

			vertices[0,0] = p1[0];
			vertices[0,1] = p1[1];
			vertices[0,2] = p1[2];
			vertices[1,0] = p2[0];
			vertices[1,1] = p2[1];
			vertices[1,2] = p2[2];
			vertices[2,0] = p3[0];
			vertices[2,1] = p3[1];
			vertices[2,2] = p3[2];
			vertices[3,0] = p4[0];
			vertices[3,1] = p4[1];
			vertices[3,2] = p4[2];

			UpdateNormal();

			defaultColor = unselected;
			selectedColor = selected;
		}
		//CONSTRUCTOR CON UN ARRAYLIST DE FLOAT[]
		public Quad(ArrayList pointsList, Color unselected, Color selected) 
			:base (unselected)
		{
			// Each entry must be a float[] with at least three values. A list of fewer than three
			// points makes UpdateNormal read past the rows.
			this.points = (ArrayList)pointsList.Clone();

			this.vertices = new float[this.points.Count,3];
			this.vertices2D = new float[this.points.Count,2];

			for(int i=0; i<this.points.Count; i++)
			{
				float[] p = (float[])this.points[i]; 
				vertices[i,0] = p[0];
				vertices[i,1] = p[1];
				vertices[i,2] = p[2];
			}

			UpdateNormal();

			defaultColor = unselected;
			selectedColor = selected;
		}

		/// <summary>
		/// Uses corners 0, 1 and 2 only, so moving corner 3 never changes the normal. The result is
		/// scaled to unit length.
		/// </summary>
		protected void UpdateNormal()
		{
			this.normal = Vector.Normal(
                new float[] { vertices[0, 0], vertices[0, 1], vertices[0, 2] },
                new float[] { vertices[1, 0], vertices[1, 1], vertices[1, 2] },
                new float[] { vertices[2, 0], vertices[2, 1], vertices[2, 2] });
			Vector.Normalize(ref normal);
		}

		/// <summary>
		/// Each Vertex getter builds a fresh array, so writing into it does not move the quad.
		/// Normal returns the stored array itself.
		/// </summary>
		public float[] Vertex1
		{ get { return new float[] { vertices[0, 0], vertices[0, 1], vertices[0, 2] }; } }
		public float[] Vertex2
		{ get { return new float[] { vertices[1, 0], vertices[1, 1], vertices[1, 2] }; } }
		public float[] Vertex3
		{ get { return new float[] { vertices[2, 0], vertices[2, 1], vertices[2, 2] }; } }
		public float[] Vertex4
		{ get { return new float[] { vertices[3, 0], vertices[3, 1], vertices[3, 2] }; } }
		[Browsable(false)]
		public float[] Normal
		{ get {return normal;} set {normal = value;} }

		[CategoryAttribute("Mass")]
		public float Area
		{	
			get
			{
				// The quad is split along the 0–2 diagonal into triangles (0,1,2) and (0,2,3).
				// Volume and IXLATO export use the same split.
				return Triangle.Area3D(vertices[0,0],vertices[0,1],vertices[0,2],vertices[1,0],vertices[1,1],vertices[1,2],vertices[2,0],vertices[2,1],vertices[2,2]) +
					 Triangle.Area3D(vertices[0,0],vertices[0,1],vertices[0,2],vertices[2,0],vertices[2,1],vertices[2,2],vertices[3,0],vertices[3,1],vertices[3,2]);
			}
		}
		[CategoryAttribute("Mass")]
		public float Volume
		{	
			get
			{
				// Uses the same 0–2 diagonal split as Area, summing one VolumeUnder result per
				// triangle.
				return Triangle.VolumeUnder(vertices[0,0],vertices[0,1],vertices[0,2],vertices[1,0],vertices[1,1],vertices[1,2],vertices[2,0],vertices[2,1],vertices[2,2]) +
					 Triangle.VolumeUnder(vertices[0,0],vertices[0,1],vertices[0,2],vertices[2,0],vertices[2,1],vertices[2,2],vertices[3,0],vertices[3,1],vertices[3,2]);
			}
		}

		public override void Draw()
		{	
			// Alpha 127 draws the face about half transparent in both selected and unselected
			// states.
			if(selected)
				gl.Color4ub(selectedColor.R,selectedColor.G,selectedColor.B,127);
			else
				gl.Color4ub(defaultColor.R,defaultColor.G,defaultColor.B,127);

			gl.Enable(gl.LIGHTING);
			gl.Begin(gl.QUADS);
				// Sets the normal once before the corners, so lighting uses it for all four.
				gl.Normal3fv(normal);
				gl.Vertex3f(vertices[0,0],vertices[0,1],vertices[0,2]);
				gl.Vertex3f(vertices[1,0],vertices[1,1],vertices[1,2]);
				gl.Vertex3f(vertices[2,0],vertices[2,1],vertices[2,2]);
				gl.Vertex3f(vertices[3,0],vertices[3,1],vertices[3,2]);
			gl.End();
		}
		public override void DrawWithoutColor()
		{
			gl.Enable(gl.LIGHTING);
			gl.Begin(gl.QUADS);
				gl.Normal3fv(normal);
			gl.Vertex3f(vertices[0, 0], vertices[0, 1], vertices[0, 2]);
			gl.Vertex3f(vertices[1, 0], vertices[1, 1], vertices[1, 2]);
			gl.Vertex3f(vertices[2, 0], vertices[2, 1], vertices[2, 2]);
			gl.Vertex3f(vertices[3, 0], vertices[3, 1], vertices[3, 2]);
			gl.End();
		}
		public override void DrawEdges()
		{	
			// Uses the base-class colour setup rather than the selected or default colours.
			this.SetOpenGLColor();
			gl.Begin(gl.QUADS);
				gl.Vertex3f(vertices[0,0],vertices[0,1],vertices[0,2]);
				gl.Vertex3f(vertices[1,0],vertices[1,1],vertices[1,2]);
				gl.Vertex3f(vertices[2,0],vertices[2,1],vertices[2,2]);
				gl.Vertex3f(vertices[3,0],vertices[3,1],vertices[3,2]);
			gl.End();
		}
		public override void DrawWireframe()
		{	
			this.SetOpenGLColor();
			gl.Begin(gl.QUADS);
				gl.Vertex3f(vertices[0,0],vertices[0,1],vertices[0,2]);
				gl.Vertex3f(vertices[1,0],vertices[1,1],vertices[1,2]);
				gl.Vertex3f(vertices[2,0],vertices[2,1],vertices[2,2]);
				gl.Vertex3f(vertices[3,0],vertices[3,1],vertices[3,2]);
			gl.End();
		}
		public override void DrawForShadow()
		{

			gl.Begin(gl.QUADS);
			gl.Vertex3f(vertices[0, 0], vertices[0, 1], vertices[0, 2]);
			gl.Vertex3f(vertices[1, 0], vertices[1, 1], vertices[1, 2]);
			gl.Vertex3f(vertices[2, 0], vertices[2, 1], vertices[2, 2]);
			gl.Vertex3f(vertices[3, 0], vertices[3, 1], vertices[3, 2]);
			gl.End();
		}
		public override void DrawNormals()
		{
			// Emits only two endpoints, from corner 0 along the unit normal, with no Begin/End.
			// The caller must open and close the primitive around it.
			gl.Vertex3f(vertices[0,0],vertices[0,1],vertices[0,2]);
			gl.Vertex3f(vertices[0,0]+normal[0],vertices[0,1]+normal[1],vertices[0,2]+normal[2]);
		}
		/// <summary>
		/// Negating the normal and swapping corners 1 and 3 keeps them in step. Winding 0-1-2-3
		/// becomes 0-3-2-1 while corners 0 and 2 stay fixed, so the 0–2 diagonal split is
		/// unchanged.
		/// </summary>
		public override void FlipNormal()
		{
			normal[0] = -normal[0];
			normal[1] = -normal[1];
			normal[2] = -normal[2];

			float tempX = vertices[1,0];
			float tempY = vertices[1,1];
			float tempZ = vertices[1,2];

			vertices[1,0] = vertices[3,0];
			vertices[1,1] = vertices[3,1];
			vertices[1,2] = vertices[3,2];

			vertices[3,0] = tempX;
			vertices[3,1] = tempY;
			vertices[3,2] = tempZ;
		}
		public override void DrawForSelection(Color indexMappedColor)
		{
			// Color3ub gives the caller's colour at full opacity, and no normal is sent.
			gl.Color3ub(indexMappedColor.R, indexMappedColor.G, indexMappedColor.B);
			gl.Begin(gl.QUADS);
				gl.Vertex3f(vertices[0,0],vertices[0,1],vertices[0,2]);
				gl.Vertex3f(vertices[1,0],vertices[1,1],vertices[1,2]);
				gl.Vertex3f(vertices[2,0],vertices[2,1],vertices[2,2]);
				gl.Vertex3f(vertices[3,0],vertices[3,1],vertices[3,2]);
			gl.End();
		}

		public override EntityStandard Duplicate()
		{	
			// Only the four corners and both colours are copied. The normal is recomputed from the
			// corners, and the points list is not carried over.
			return new Quad(vertices[0,0], vertices[0,1], vertices[0,2], vertices[1,0], 
				vertices[1,1], vertices[1,2], vertices[2,0], vertices[2,1], vertices[2,2], 
				vertices[3,0], vertices[3,1], vertices[3,2], defaultColor, selectedColor);
		}
		public override void AddIgesEntities(ArrayList igesEntities, ref Int32 index)
		{
			// Both lines run the same way, 0→1 and 3→2, so the ruled surface pairs corner 0 with 3
			// and corner 1 with 2.
			openglFramework.Iges.Line line1 = new openglFramework.Iges.Line(vertices[0,0],vertices[0,1],vertices[0,2], vertices[1,0],vertices[1,1],vertices[1,2], "01010000");
			line1.AssignID(ref index); line1.AddToTheList(igesEntities);

			openglFramework.Iges.Line line2 = new openglFramework.Iges.Line(vertices[3,0],vertices[3,1],vertices[3,2], vertices[2,0],vertices[2,1],vertices[2,2], "01010000");
			line2.AssignID(ref index); line2.AddToTheList(igesEntities);

			// The lines must already have IDs, because the ruled surface is built from their
			// EntityID values.
			RuledSurface ruledSurface = new RuledSurface(line1.EntityID, line2.EntityID, 0, this.color);
			// Children receive IDs before the surface assigns its own.
			ruledSurface.CreateChildren(ref index);
			ruledSurface.AssignID(ref index); 
			ruledSurface.AddToTheList(igesEntities);
		}

		/// <summary>
		/// This must match the two 50-byte records WriteBinaryIXLATO writes: twelve floats plus a
		/// two-byte attribute each.
		/// </summary>
		public override Int32 NumberOfTriangles()
		{
			return 2;
		}
		public override void WriteBinaryIXLATO(BinaryWriter bw)
		{
			// Works on a copy, so the cached normal is untouched. Renormalising covers a value
			// stored through the Normal setter that is not unit length.
			float[] normalVector = new float[3];
			normal.CopyTo(normalVector,0);
			Vector.Normalize(ref normalVector);
			//FIRST TRIANGLE
			bw.Write(normalVector[0]);
			bw.Write(normalVector[1]);
			bw.Write(normalVector[2]);
			bw.Write(vertices[0,0]);
			bw.Write(vertices[0,1]);
			bw.Write(vertices[0,2]);
			bw.Write(vertices[1,0]);
			bw.Write(vertices[1,1]);
			bw.Write(vertices[1,2]);
			bw.Write(vertices[2,0]);
			bw.Write(vertices[2,1]);
			bw.Write(vertices[2,2]);
			// Packs the colour into 15 bits: red in bits 0–4, green in 5–9, blue in 10–14, each
			// scaled from 0–255 to 0–31 with integer division. For example, R=255, G=128, B=0
			// gives 31, 15 and 0, so rgb = (15<<5) + 31 = 511.
			short rgb = 0;
			rgb = (short)( ((color.B*31/255)<<10) + ((color.G*31/255)<<5) + (color.R*31/255) );
			bw.Write(rgb);
			//SECOND TRIANGLE
			bw.Write(normalVector[0]);
			bw.Write(normalVector[1]);
			bw.Write(normalVector[2]);
			bw.Write(vertices[0,0]);
			bw.Write(vertices[0,1]);
			bw.Write(vertices[0,2]);
			bw.Write(vertices[2,0]);
			bw.Write(vertices[2,1]);
			bw.Write(vertices[2,2]);
			bw.Write(vertices[3,0]);
			bw.Write(vertices[3,1]);
			bw.Write(vertices[3,2]);
			bw.Write(rgb);
		}
		public override void WriteDXF(Dxf dxf, TextWriter tw)
		{
			// DXF's 3DFACE takes all four corners directly, so no triangle split is needed here.
			dxf.Write3DFACE(
                new float[] { vertices[0, 0], vertices[0, 1], vertices[0, 2] },
                new float[] { vertices[1, 0], vertices[1, 1], vertices[1, 2] },
				new float[] { vertices[2,0], vertices[2,1], vertices[2,2] },
				new float[] { vertices[3,0], vertices[3,1], vertices[3,2] },
				this.color, tw);
		}
	}
}
