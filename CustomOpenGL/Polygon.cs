using System;
using System.Drawing;
using System.Collections;
using System.ComponentModel;

using openglFramework;

namespace CustomOpenGL
{
	/// <summary>
	/// A flat polygon entity built from a list of points
	/// </summary>
	[Serializable]
	public class Polygon : CustomEntity
	{
		#region VARIABLES
		public System.Collections.ArrayList points = new System.Collections.ArrayList();
		protected float[] normal;
		private Color defaultColor;
		private Color selectedColor;		
		#endregion

		#region PROPERTIES
		/// <summary> the normalized normal vector of this polygon </summary>
		[Browsable(false)]
		public float[] Normal
		{
			get { return normal; }
			set { normal = value; }
		}

		/// <summary> the area of the Polygon </summary>
		[Category("Mass")]
		public float Area
		{
			get
			{
				float area = 0f;
				// Fans out from vertex 0, so n points give n-2 triangles; 5 points sum (0,1,2),
				// (0,2,3) and (0,3,4). Fewer than three points return 0.
				for (int i=2; i<points.Count; i++)
					area += Triangle.Area3D(vertices[0,0], vertices[0,1], vertices[0,2],
						vertices[i-1,0], vertices[i-1,1], vertices[i-1,2],
						vertices[i,0], vertices[i,1], vertices[i,2]);
				return area;
			}
		}

		///<summary> the volume of this Polygon</summary>
		[Category("Mass")]
		public float Volume
		{
			get
			{
				float volume = 0f;
				// Uses the same fan from vertex 0 as Area, and also returns 0 for fewer than three
				// points.
				for (int i=2; i<points.Count; i++)
					volume += Triangle.VolumeUnder(vertices[0,0], vertices[0,1], vertices[0,2],
						vertices[i-1,0], vertices[i-1,1], vertices[i-1,2],
						vertices[i,0], vertices[i,1], vertices[i,2]);
				return volume;
			}
		}
		#endregion

		#region CONSTRUCTORS
		/// <summary>
		/// Creates an empty polygon entity
		/// </summary>
		public Polygon()
		{
			// points stays empty here, so every loop bounded by points.Count draws nothing despite
			// the five rows allocated.
			vertices = new float[5,3];
			vertices2D = new float[5,2];
			UpdateNormal();
		}

		/// <summary>
		/// Creates a polygon entity with all the default values filled in
		/// </summary>
		/// <param name="pointsList">The list of points making up the polygon</param>
		/// <param name="unselected">The default unselected color</param>
		/// <param name="selected">The default selected color</param>
		public Polygon(System.Collections.ArrayList pointsList, Color unselected, Color selected) : 
			base(unselected)
		{
			// The list is cloned, so later changes to the caller's list don't reach this one. The
			// float[] elements are shared, but their coordinates are copied into vertices below.
			// Each element must be a float[] of at least three values.
			points = (System.Collections.ArrayList)pointsList.Clone();

			// Every loop here is bounded by points.Count, so vertices must keep the same number of
			// rows as points.
			vertices = new float[points.Count,3];
			vertices2D = new float[points.Count,2];

			for (int i=0; i<points.Count; i++)
			{
				float[] tmpArray = (float[])points[i];
				vertices[i,0] = tmpArray[0];
				vertices[i,1] = tmpArray[1];
				vertices[i,2] = tmpArray[2];
			}

			UpdateNormal();

			defaultColor = unselected;
			selectedColor = selected;
		}
		#endregion

		/// <summary> updates the normal vector of this polygon </summary>
		protected void UpdateNormal() 
		{
			// Built from the first three vertices, so their order sets which way the normal faces.
			// Needs at least three vertices.
			normal = openglFramework.Geometry.Vector.Normal(
				new float[3] {vertices[0,0],vertices[0,1],vertices[0,2]},
				new float[3] {vertices[1,0],vertices[1,1],vertices[1,2]},
				new float[3] {vertices[2,0],vertices[2,1],vertices[2,2]});
			
			openglFramework.Geometry.Vector.Normalize(ref normal);
		}

		#region PUBLIC OVERRIDE METHODS
		/// <summary> a virtual method that can be overriden for custom drawing purposes </summary>
		public override void Draw()
		{
			// Alpha 127 draws the face at about half opacity in either colour.
			if (selected)
				OpenGL.gl.Color4ub(selectedColor.R, selectedColor.G, selectedColor.B, 127);
			else
				OpenGL.gl.Color4ub(defaultColor.R, defaultColor.G, defaultColor.B, 127);
			OpenGL.gl.Enable (GlConstants.GL_LIGHTING);
			OpenGL.gl.Begin (GlConstants.GL_POLYGON);
				// Set once before the vertices, so all of them share this one normal.
				OpenGL.gl.Normal3fv (normal);
				for (int i=0; i<points.Count; i++)
					OpenGL.gl.Vertex3f(vertices[i,0],vertices[i,1],vertices[i,2]);
			OpenGL.gl.End();
		}

		/// <summary> draws the shape without setting its color</summary>
		public override void DrawWithoutColor()
		{
			OpenGL.gl.Enable (GlConstants.GL_LIGHTING);
			OpenGL.gl.Begin (GlConstants.GL_POLYGON);
				OpenGL.gl.Normal3fv (normal);
				for (int i=0; i<points.Count; i++)
					OpenGL.gl.Vertex3f(vertices[i,0],vertices[i,1],vertices[i,2]);
			OpenGL.gl.End();
		}

		public override void DrawEdges()
		{
			this.SetOpenGLColor();

			OpenGL.gl.Begin (GlConstants.GL_POLYGON);
			for (int i=0; i<points.Count; i++)
				OpenGL.gl.Vertex3f(vertices[i,0],vertices[i,1],vertices[i,2]);
			OpenGL.gl.End();
		}

		/// <summary>
		/// Draws this Entity when the view style is wireframe
		/// </summary>
		public override void DrawWireframe()
		{
			this.SetOpenGLColor();

			OpenGL.gl.Begin (GlConstants.GL_POLYGON);
			for (int i=0; i<points.Count; i++)
				OpenGL.gl.Vertex3f(vertices[i,0],vertices[i,1],vertices[i,2]);
			OpenGL.gl.End();
		}

		/// <summary> called when the shape is drawn for a shadow</summary>
		public override void DrawForShadow()
		{
			OpenGL.gl.Begin (GlConstants.GL_POLYGON);
			for (int i=0; i<points.Count; i++)
				OpenGL.gl.Vertex3f(vertices[i,0],vertices[i,1],vertices[i,2]);
			OpenGL.gl.End();
		}

		/// <summary>
		/// Draws this entity's outward normals
		/// </summary>
		public override void DrawNormals()
		{
			// Emits two vertices with no Begin/End, so the caller must open a line primitive
			// around this. The line runs from vertex 0 along the normal, one unit long once
			// normalized.
			OpenGL.gl.Vertex3f(vertices[0,0],vertices[0,1],vertices[0,2]);
			OpenGL.gl.Vertex3f(vertices[0,0]+normal[0],vertices[0,1]+normal[1],vertices[0,2]+normal[2]);
		}

		/// <summary> Flips the polygon's normal </summary>
		public override void FlipNormal()
		{
			//flip the normal's direction
			normal[0] = -normal[0];
			// The normal array is changed in place, so an array obtained through Normal flips with
			// it.
			normal[1] = -normal[1];
			normal[2] = -normal[2];

			//swap the second and fourth vertices to reverse the winding
			float tmpX = vertices[1,0];
			// Needs at least four vertices. For a four-point polygon the order 0,1,2,3 becomes
			// 0,3,2,1, the same loop walked backward, matching the negated normal.
			float tmpY = vertices[1,1];
			float tmpZ = vertices[1,2];
			vertices[1,0] = vertices[3,0];
			vertices[1,1] = vertices[3,1];
			vertices[1,2] = vertices[3,2];
			vertices[3,0] = tmpX;
			vertices[3,1] = tmpY;
			vertices[3,2] = tmpZ;
		}

		/// <summary> called when the shape is drawn during selection </summary>
		public override void DrawForSelection(Color indexMappedColor)
		{
			OpenGL.gl.Color3ub(indexMappedColor.R, indexMappedColor.G, indexMappedColor.B);
			OpenGL.gl.Begin (GlConstants.GL_POLYGON);
			for (int i=0; i<points.Count; i++)
				OpenGL.gl.Vertex3f(vertices[i,0],vertices[i,1],vertices[i,2]);
			OpenGL.gl.End();
		}

		/// <summary>
		/// Duplicates this Polygon
		/// </summary>
		/// <returns>A new duplicate Polygon based off this Polygon</returns>
		public override openglFramework.Standard.EntityStandard Duplicate()
		{
			// The constructor clones the list, so the copy gets its own list and vertices array
			// but shares the point arrays.
			return new Polygon(points,defaultColor,selectedColor);
		}

		/// <summary>
		/// Add the iges representation of this entity to the iges entity list
		/// </summary>
		/// <param name="igesEntities">The iges entity list that this command should add to</param>
		/// <param name="index">The current iges index for the sheet</param>
		public override void AddIgesEntities(ArrayList igesEntities, ref int index)
		{
			// The two edges, 0 to 1 and 3 to 2, run the same way, so the ruled surface between
			// them spans the quad without a twist. Only the first four vertices are used.
			openglFramework.Iges.Line line1 = new openglFramework.Iges.Line(
				vertices[0,0],vertices[0,1],vertices[0,2],
				vertices[1,0],vertices[1,1],vertices[1,2],
				"01010000");
			// Each AssignID advances index, so IDs follow the order entities are added to the
			// list.
			line1.AssignID(ref index);
			line1.AddToTheList(igesEntities);
			
			openglFramework.Iges.Line line2 = new openglFramework.Iges.Line(
				vertices[3,0],vertices[3,1],vertices[3,2],
				vertices[2,0],vertices[2,1],vertices[2,2],
				"01010000");
			line2.AssignID(ref index);
			line2.AddToTheList(igesEntities);
			
			openglFramework.Iges.RuledSurface ruledSurface = new openglFramework.Iges.RuledSurface(line1.EntityID,line2.EntityID,0,color);
			ruledSurface.CreateChildren(ref index);
			ruledSurface.AssignID(ref index);
			ruledSurface.AddToTheList(igesEntities);
		}

		///<summary> Retrieve the total number of triangles required to draw this entity </summary>
		public override int NumberOfTriangles() { return points.Count-2; }
		#endregion

		#region PUBLIC METHODS
		/// <summary>
		/// Writes this entity to a binary ixlato file
		/// </summary>
		/// <param name="bw">the current binary writer being used to write to a ixlato file</param>
		public override void WriteBinaryIXLATO(System.IO.BinaryWriter bw)
		{
			//compute normal for quad
			float[] normalVector = new float[3];
			// Normalizes a copy so the stored normal is left as it is.
			this.normal.CopyTo(normalVector,0);
			openglFramework.Geometry.Vector.Normalize(ref normalVector);

			// The quad goes out as two facets split on the 0-2 diagonal, (0,1,2) then (0,2,3).
			// Each is 12 floats plus the 2-byte attribute, 50 bytes. Only the first four vertices
			// are written.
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

			// Packs the colour into the 16-bit attribute at 5 bits per channel: blue in bits
			// 10-14, green in 5-9, red in 0-4. Integer division truncates, so R=255 gives 31 and
			// G=128 gives 128*31/255 = 15.
			Int16 attribute = 0;
			attribute = (Int16)((this.color.B * 31 / 255 << 10) +
				(this.color.G * 31 / 255 << 5) +
				this.color.R * 31 / 255);
			bw.Write(attribute);
	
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
			bw.Write(attribute);
		}

		/// <summary>
		/// called when the shape should be written to a dxf file
		/// </summary>
		/// <param name="dxf">the dxf object that has the parameters needed for this entity</param>
		/// <param name="tw">the file writer for this shape</param>
		public override void WriteDXF(Dxf dxf, System.IO.TextWriter tw)
		{
			//create 3d points
			float[] first = new float[3] {vertices[0,0],vertices[0,1],vertices[0,2]};
			// A 3DFACE holds four corners, so only the first four vertices are exported.
			float[] second = new float[3] {vertices[1,0], vertices[1,1],vertices[1,2]};
			float[] third = new float[3] {vertices[2,0], vertices[2,1],vertices[2,2]};
			float[] fourth = new float[3] {vertices[3,0], vertices[3,1],vertices[3,2]};
			//add quad to dxf output
			dxf.Write3DFACE(first,second,third,fourth,color,tw);
		}
		#endregion
	}
}
