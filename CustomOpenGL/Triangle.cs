using System;
using System.Collections;
using System.Drawing;
using System.IO;
using openglFramework;
using openglFramework.Standard;

namespace CustomOpenGL
{
	/// <summary>
	/// A primitive triangle
	/// </summary>
	[Serializable()]
	public class Triangle: CustomEntity 
	{
		/// <summary>
		/// normal of the triangle
		/// </summary>
		protected float[] normal;
		
		/// <summary>
		/// Original color before selection
		/// </summary>
		Color defaultColor;

		/// <summary>
		/// Color when selected
		/// </summary>
		Color selectedColor;

		/// <summary>
		/// Computes the determinant of the 3x3 matrix
		/// </summary>
		public static float Determinant(float [,] matrix)
		{
			// Rule of Sarrus: three positive and three negative diagonal products. The identity
			// matrix gives 1.
			float determinant = 0;
			determinant += matrix[0,0] * matrix[1,1] * matrix[2,2];
			determinant += matrix[0,1] * matrix[1,2] * matrix[2,0];
			determinant += matrix[0,2] * matrix[1,0] * matrix[2,1];
			determinant -= matrix[0,2] * matrix[1,1] * matrix[2,0];
			determinant -= matrix[0,0] * matrix[1,2] * matrix[2,1];
			determinant -= matrix[0,1] * matrix[1,0] * matrix[2,2];
			return determinant;
		}
		
		/// <summary>
		/// Filled only by the point list constructor. The other constructors leave it empty.
		/// </summary>
		public ArrayList points = new ArrayList();

		/// <summary>
		/// A 3D triangle
		/// </summary>
		public Triangle(): base()
		{
			vertices = new float[3, 3];
			vertices2D = new float[3, 2];
			UpdateNormal();
		}

		/// <summary>
		/// A 3D triangle
		/// </summary>
		public Triangle(float p1x, float p1y, float p1z, float p2x, float p2y, float p2z, float p3x, float p3y, float p3z, Color unselected, Color selected):base(unselected)
		{
			// The order of the vertices sets the winding, and UpdateNormal derives the normal from
			// that order.
			vertices = new float[3, 3];
			vertices2D = new float[3, 2];
			vertices[0,0] = p1x; vertices[0,1] = p1y; vertices[0,2] = p1z;
			vertices[1,0] = p2x; vertices[1,1] = p2y; vertices[1,2] = p2z;
			vertices[2,0] = p3x; vertices[2,1] = p3y; vertices[2,2] = p3z;
			UpdateNormal();
			defaultColor = unselected;
			selectedColor = selected;
		}

		/// <summary>
		/// A 3D triangle
		/// </summary>
		public Triangle(float[] p1, float[] p2, float[] p3, Color unselected, Color selected):base(unselected)
		{
			vertices = new float[3, 3];
			vertices2D = new float[3, 2];
			vertices[0,0] = p1[0]; vertices[0,1] = p1[1]; vertices[0,2] = p1[2];
			vertices[1,0] = p2[0]; vertices[1,1] = p2[1]; vertices[1,2] = p2[2];
			vertices[2,0] = p3[0]; vertices[2,1] = p3[1]; vertices[2,2] = p3[2];
			UpdateNormal();
			defaultColor = unselected;
			selectedColor = selected;
		}

		/// <summary>
		/// A 3D triangle
		/// </summary>
		public Triangle(float[] n, float[] p1, float[] p2, float[] p3, Color unselected, Color selected):base(unselected)
		{
			vertices = new float[3, 3];
			vertices2D = new float[3, 2];
			vertices[0,0] = p1[0]; vertices[0,1] = p1[1]; vertices[0,2] = p1[2];
			vertices[1,0] = p2[0]; vertices[1,1] = p2[1]; vertices[1,2] = p2[2];
			vertices[2,0] = p3[0]; vertices[2,1] = p3[1]; vertices[2,2] = p3[2];
			UpdateNormal();
			defaultColor = unselected;
			selectedColor = selected;
		}

		/// <summary>
		/// A 3D triangle
		/// </summary>
		public Triangle(ArrayList pointsList, Color unselected, Color selected):base(unselected)
		{
			// Clone copies the list but not the float[] points, so those arrays stay shared with
			// the caller. The vertices get their own copy below.
			points = (ArrayList)pointsList.Clone();
			vertices = new float[points.Count, 3];
			vertices2D = new float[points.Count, 2];
			for(int i=0; i<points.Count; i++)
			{
				// Each element must be a float[] with at least three values, or the cast or the
				// index throws.
				float[] p = (float[])points[i];
				vertices[i,0] = p[0]; 
				vertices[i,1] = p[1]; 
				vertices[i,2] = p[2];
			}
			// Fewer than three points makes UpdateNormal index past the array and throw. Points
			// beyond the third are stored but ignored by the normal, drawing and export.
			UpdateNormal();
			defaultColor = unselected;
			selectedColor = selected;
		}

		/// <summary>
		/// Updates the normal based on the vertices of the triangle
		/// </summary>
		public void UpdateNormal()
		{
			// Only the first three vertex rows are used.
			normal = openglFramework.Geometry.Vector.Normal(new float[]{vertices[0,0], vertices[0,1], vertices[0,2]},
				new float[]{vertices[1,0], vertices[1,1], vertices[1,2]},
				new float[]{vertices[2,0], vertices[2,1], vertices[2,2]});
			openglFramework.Geometry.Vector.Normalize(ref normal);
		}
		
		public float[] Vertex1 
		{
			get
			{
				// Returns a copy, so editing it never moves the triangle.
				float[] p1 = new float[3];
				p1[0] = vertices[0, 0]; p1[1] = vertices[0, 1]; p1[2] = vertices[0, 2];
				return p1;
			}
		}

		public float[] Vertex2 
		{
			get
			{
				float[] p2 = new float[3];
				p2[0] = vertices[1, 0]; p2[1] = vertices[1, 1]; p2[2] = vertices[1, 2];
				return p2;
			}
		}

		public float[] Vertex3 
		{
			get
			{
				float[] p3 = new float[3];
				p3[0] = vertices[2, 0]; p3[1] = vertices[2, 1]; p3[2] = vertices[2, 2];
				return p3;
			}
		}

		[System.ComponentModel.Browsable(false)]
		public float[] Normal
		{
			get
			{
				return normal;
			}
			set
			{
				// The value is stored as given, with no normalising. Draw uses it as is, while
				// WriteBinaryIXLATO normalises its own copy.
				normal = value;
			}
		}

		[System.ComponentModel.Category("Mass")]
        public float Area {
			get {
				// Always zero or more, even when the winding is reversed.
				return Area3D(vertices[0, 0], vertices[0, 1], vertices[0, 2],
									vertices[1, 0], vertices[1, 1], vertices[1, 2],
									vertices[2, 0], vertices[2, 1], vertices[2, 2]);
			}
		}

		[System.ComponentModel.Category("Mass")]
		public float Volume {
			get {
				// Signed, because it follows the XY winding of the vertices.
				return VolumeUnder(vertices[0, 0], vertices[0, 1], vertices[0, 2],
									vertices[1, 0], vertices[1, 1], vertices[1, 2],
									vertices[2, 0], vertices[2, 1], vertices[2, 2]);
			}
		}

		/// <summary>
		/// Draw the triangle
		/// </summary>
		public override void Draw()
		{
			if (selected)
			{
				// An alpha of 127 draws the face about half transparent. Selection changes only
				// the RGB.
				OpenGL.gl.Color4ub(selectedColor.R, selectedColor.G, selectedColor.B, 127);
			}
			else
			{
				OpenGL.gl.Color4ub(defaultColor.R, defaultColor.G, defaultColor.B, 127);
			}
			OpenGL.gl.Enable(GlConstants.GL_LIGHTING);
			OpenGL.gl.Begin(GlConstants.GL_TRIANGLES);
				// One normal for the whole face gives flat shading.
				OpenGL.gl.Normal3fv(normal);
				OpenGL.gl.Vertex3f(vertices[0,0], vertices[0,1], vertices[0,2]);
				OpenGL.gl.Vertex3f(vertices[1,0], vertices[1,1], vertices[1,2]);
				OpenGL.gl.Vertex3f(vertices[2,0], vertices[2,1], vertices[2,2]);
			OpenGL.gl.End();
		}

		/// <summary>
		/// Draw the triangle with the default color values
		/// </summary>
		public override void DrawWithoutColor()
		{
			OpenGL.gl.Enable(GlConstants.GL_LIGHTING);
			OpenGL.gl.Begin(GlConstants.GL_TRIANGLES);
				OpenGL.gl.Normal3fv(normal);
				OpenGL.gl.Vertex3f(vertices[0,0], vertices[0,1], vertices[0,2]);
				OpenGL.gl.Vertex3f(vertices[1,0], vertices[1,1], vertices[1,2]);
				OpenGL.gl.Vertex3f(vertices[2,0], vertices[2,1], vertices[2,2]);
			OpenGL.gl.End();
		}

		/// <summary>
		/// Draws the normal as a segment starting at the first vertex
		/// </summary>
		public override void DrawNormals()
		{
			// Sends only the two end vertices, so the caller must have opened Begin with GL_LINES.
			OpenGL.gl.Vertex3f(vertices[0,0], vertices[0,1], vertices[0,2]);
			OpenGL.gl.Vertex3f(vertices[0,0] + normal[0], vertices[0,1] + normal[1], vertices[0,2] + normal[2]);
		}

		/// <summary>
		/// Flips the normal and the order of the triangle vertices
		/// </summary>
		public override void FlipNormal()
		{
			// The normal is negated in place rather than recomputed. Swapping vertices 1 and 2
			// below reverses the winding to match it.
			normal[0] = -normal[0];
			normal[1] = -normal[1];
			normal[2] = -normal[2];
			float tmpX = vertices[1,0];
			float tmpY = vertices[1,1];
			float tmpZ = vertices[1,2];
			vertices[1, 0] = vertices[2,0]; vertices[1,1] = vertices[2,1]; vertices[1,2] = vertices[2,2];
			vertices[2, 0] = tmpX; vertices[2,1] = tmpY; vertices[2,2] = tmpZ;
		}

		/// <summary>
		/// Draws the shape edges
		/// </summary>
		public override void DrawEdges()
		{
			SetOpenGLColor();
			OpenGL.gl.Begin(GlConstants.GL_TRIANGLES);
				OpenGL.gl.Vertex3f(vertices[0,0], vertices[0,1], vertices[0,2]);
				OpenGL.gl.Vertex3f(vertices[1,0], vertices[1,1], vertices[1,2]);
				OpenGL.gl.Vertex3f(vertices[2,0], vertices[2,1], vertices[2,2]);
			OpenGL.gl.End();
		}

		/// <summary>
		/// Draws the triangle as wireframe
		/// </summary>
		public override void DrawWireframe()
		{
			SetOpenGLColor();
			OpenGL.gl.Begin(GlConstants.GL_TRIANGLES);
				OpenGL.gl.Vertex3f(vertices[0,0], vertices[0,1], vertices[0,2]);
				OpenGL.gl.Vertex3f(vertices[1,0], vertices[1,1], vertices[1,2]);
				OpenGL.gl.Vertex3f(vertices[2,0], vertices[2,1], vertices[2,2]);
			OpenGL.gl.End();
		}

		/// <summary>
		/// Used for shadow mapping
		/// </summary>
		public override void DrawForShadow()
		{
			OpenGL.gl.Begin(GlConstants.GL_TRIANGLES);
				OpenGL.gl.Vertex3f(vertices[0,0], vertices[0,1], vertices[0,2]);
				OpenGL.gl.Vertex3f(vertices[1,0], vertices[1,1], vertices[1,2]);
				OpenGL.gl.Vertex3f(vertices[2,0], vertices[2,1], vertices[2,2]);
			OpenGL.gl.End();
		}
		
		/// <summary>
		/// Used to draw when the object has the color values assigned
		/// and Begin and End functions have been called already
		/// </summary>
		public void QuickDraw()
		{
			OpenGL.gl.Normal3fv(normal);
			OpenGL.gl.Vertex3f(vertices[0,0], vertices[0,1], vertices[0,2]);
			OpenGL.gl.Vertex3f(vertices[1,0], vertices[1,1], vertices[1,2]);
			OpenGL.gl.Vertex3f(vertices[2,0], vertices[2,1], vertices[2,2]);
		}

		/// <summary>
		/// Used to draw when the object has the color values assigned
		/// and Begin and End functions have been called already
		/// </summary>
		public void QuickDrawForShadow()
		{
			OpenGL.gl.Vertex3f(vertices[0,0], vertices[0,1], vertices[0,2]);
			OpenGL.gl.Vertex3f(vertices[1,0], vertices[1,1], vertices[1,2]);
			OpenGL.gl.Vertex3f(vertices[2,0], vertices[2,1], vertices[2,2]);
		}
		
		/// <summary>
		/// Returns the area of the triangle
		/// </summary>
		public static float Area3D(float x1, float y1, float z1, float x2, float y2, float z2, float x3, float y3, float z3) 
		{
			float[,] M = new float[,] {
											{ y1, z1, 1 },
											{ y2, z2, 1 },
											{ y3, z3, 1 }
									  };
			// Ax, Ay and Az are twice the areas projected onto the YZ, ZX and XY planes, which are
			// the components of the cross product. For (0,0,0), (1,0,0), (0,1,0): Ax = 0, Ay = 0,
			// Az = 1, so the area is 0.5.
			float Ax = Determinant(M);
    
			float[,] N = new float[,] {
											{ z1, x1, 1 },
											{ z2, x2, 1 },
											{ z3, x3, 1 }
									  };					
			float Ay = Determinant(N);

			float[,] O = new float[,] {
											{ x1, y1, 1 },
											{ x2, y2, 1 },
											{ x3, y3, 1 }
									  };					
			float Az = Determinant(O);

			return (float) System.Math.Sqrt (Ax*Ax + Ay*Ay + Az*Az) / 2.0f;
		}

		/// <summary>
		/// Returns the volume under the triangle in the Z axis (in the case of ETABS, XY where Z = 0)
		/// </summary>
		public static float VolumeUnder(float x1, float y1, float z1, float x2, float y2, float z2, float x3, float y3, float z3) 
		{
			// Prism between the triangle and z = 0: signed XY area times the mean height. The unit
			// right triangle at z = 3 gives 0.5 * 9 / 3 = 1.5. A clockwise order gives -1.5.
			return Area2D(x1, y1, x2, y2, x3, y3) * (z1 + z2 + z3) / 3f;
		}

		/// <summary>
		/// Returns the area in 2D
		/// </summary>
		public static float Area2D(float x1, float y1, float x2, float y2, float x3, float y3) 
		{
			// Signed: (0,0), (1,0), (0,1) gives 0.5, the reverse order gives -0.5, and collinear
			// points give 0.
			return ((x1*(y2 - y3)) + (x2*(y3 - y1)) + (x3*(y1 - y2))) / 2;
		}

		/// <summary>
		/// Used to Draw for selection
		/// </summary>
		public override void DrawForSelection(Color indexMappedColor)
		{
			OpenGL.gl.Color3ub(indexMappedColor.R, indexMappedColor.G, indexMappedColor.B);
			OpenGL.gl.Begin(GlConstants.GL_TRIANGLES);
				OpenGL.gl.Vertex3f(vertices[0,0], vertices[0,1], vertices[0,2]);
				OpenGL.gl.Vertex3f(vertices[1,0], vertices[1,1], vertices[1,2]);
				OpenGL.gl.Vertex3f(vertices[2,0], vertices[2,1], vertices[2,2]);
			OpenGL.gl.End();
		}

		/// <summary>
		/// Returns an exact copy of the entity
		/// </summary>
		public override EntityStandard Duplicate()
		{
			// The copy takes the unselected and selected colours, not the colour currently shown.
			return new Triangle(vertices[0,0], vertices[0,1], vertices[0,2], vertices[1,0], vertices[1,1], vertices[1,2], vertices[2,0], vertices[2,1], vertices[2,2], defaultColor, selectedColor);
		}
		
		/// <summary>
		/// Adds itself to a list of igesEntities. Useful for igesEntities output
		/// </summary>
		public override void AddIgesEntities(ArrayList igesEntities, ref int index)
		{
			// Both edges start at vertex 0. The ruled surface between them closes to a point there
			// and spans the triangle.
			openglFramework.Iges.Line line1 = new openglFramework.Iges.Line(vertices[0,0], vertices[0,1], vertices[0,2], vertices[1,0], vertices[1,1], vertices[1,2], "01010000");
			// The lines must have IDs before the surface below refers to them by EntityID.
			line1.AssignID(ref index);
			line1.AddToTheList(igesEntities);

			openglFramework.Iges.Line line2 = new openglFramework.Iges.Line(vertices[0,0], vertices[0,1], vertices[0,2], vertices[2,0], vertices[2,1], vertices[2,2], "01010000");
			line2.AssignID(ref index);
			line2.AddToTheList(igesEntities);

			openglFramework.Iges.RuledSurface triangle = new openglFramework.Iges.RuledSurface(line1.EntityID, line2.EntityID, 0, color); 
			triangle.CreateChildren(ref index);
			triangle.AssignID(ref index);
			triangle.AddToTheList(igesEntities);					
		}

        public override int NumberOfTriangles() {
            // Matches the single 50-byte record written by WriteBinaryIXLATO.
            return 1;
        }

		public override void WriteBinaryIXLATO(BinaryWriter bw)
		{
			// write the normal
			float[] tempNormal = new float[3];
			// Normalises a copy, so the stored normal is never changed by export.
			normal.CopyTo(tempNormal, 0);
			openglFramework.Geometry.Vector.Normalize(ref tempNormal);
			bw.Write(tempNormal[0]);
			bw.Write(tempNormal[1]);
			bw.Write(tempNormal[2]);
					
			//writes the position
			bw.Write(vertices[0,0]);
			// Each record holds 12 little-endian floats (normal, then three vertices), followed by
			// a 2-byte attribute.
			bw.Write(vertices[0,1]);
			bw.Write(vertices[0,2]);
					
			bw.Write(vertices[1,0]);
			bw.Write(vertices[1,1]);
			bw.Write(vertices[1,2]);

			bw.Write(vertices[2,0]);
			bw.Write(vertices[2,1]);
			bw.Write(vertices[2,2]);
					
			// Attribute data
			short attribute = 0;
			// Color as defined by Materialise.com
            attribute = (short)((color.B * 31 / 255 << 10) + (color.G * 31 / 255 << 5) + (color.R * 31 / 255));
			// Each channel is scaled from 0–255 to 0–31. B goes in bits 10–14, G in bits 5–9 and R
			// in bits 0–4. Pure red (255, 0, 0) gives 31, and bit 15 stays 0.
			bw.Write(attribute);
		}

		/// <summary>
		/// Writes the triangle in dxf format
		/// </summary>
		public override void WriteDXF(Dxf dxf, TextWriter tw)
		{
			// In DXF a 3DFACE whose fourth corner repeats the third is a triangle.
			dxf.Write3DFACE(new float[]{vertices[0,0], vertices[0,1], vertices[0,2]}, 
							new float[]{vertices[1,0], vertices[1,1], vertices[1,2]},
							new float[]{vertices[2,0], vertices[2,1], vertices[2,2]}, 
							new float[]{vertices[2,0], vertices[2,1], vertices[2,2]}, 
							color, tw);
		}
	} // Triangle
}
