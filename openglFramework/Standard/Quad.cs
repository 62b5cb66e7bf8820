using System;
using System.Collections;
using System.Drawing;
using System.IO;
using OpenGL;

namespace openglFramework.Standard
{
	/// <summary>
	/// Quad is a constant tensor surface (a planar quadrilateral).
	/// </summary>
	[Serializable]
	public class Quad : EntityProfessional
	{
		protected float[] 	normal;				// Surface normal

		#region constructors

	    ///	<summary>
		/// A default constructor to create a null quad.
		/// </summary>
		public Quad() 
		{
			// Only vertices2D is allocated here; vertices and normal stay unset, so members that
			// read them need a quad built by one of the other constructors.
			vertices2D = new float[4, 2];
		}

		/// <summary>
		///	Constructs a quad from three float triplets representing the vertices of the quad
		///	and a System.Drawing.Color.
		///	</summary>
		/// <param name="p1x">x coordinate of first point on quad.</param> 
		/// <param name="p1y">y coordinate of first point on quad.</param> 
		/// <param name="p1z">z coordinate of first point on quad.</param> 
		/// <param name="p2x">x coordinate of second point on quad.</param> 
		/// <param name="p2y">y coordinate of second point on quad.</param> 
		/// <param name="p2z">z coordinate of second point on quad.</param> 
		/// <param name="p3x">x coordinate of third point on quad.</param> 
		/// <param name="p3y">y coordinate of third point on quad.</param> 
		/// <param name="p3z">z coordinate of third point on quad.</param> 
		/// <param name="p4x">x coordinate of fourth point on quad.</param> 
		/// <param name="p4y">y coordinate of fourth point on quad.</param> 
		/// <param name="p4z">z coordinate of fourth point on quad.</param> 
		/// <param name="color">color of the quad.</param>
		public Quad(float p1x, float p1y, float p1z, float p2x, float p2y, float p2z, 
			float p3x, float p3y, float p3z, float p4x, float p4y, float p4z, Color color) : base(color)
		{
			this.vertices = new float[4, 3];
			this.vertices2D = new float[4, 2];

			vertices[0, 0] = p1x;
			vertices[0, 1] = p1y;
			vertices[0, 2] = p1z;
			vertices[1, 0] = p2x;
			vertices[1, 1] = p2y;
			vertices[1, 2] = p2z;
			vertices[2, 0] = p3x;
			vertices[2, 1] = p3y;
			vertices[2, 2] = p3z;
			vertices[3, 0] = p4x;
			vertices[3, 1] = p4y;
			vertices[3, 2] = p4z;

			// The normal is derived from the first three vertices, so it can only be computed once
			// all corners are stored.
			UpdateNormal();
		}

		/// <summary>
		///	Constructs a quad from an array of four triplets representing the vertices of the quad
		///	and a System.Drawing.Color.
		///	</summary>
		/// <param name="p1">First point on quad.</param> 
		/// <param name="p2">Second point on quad.</param> 
		/// <param name="p3">Third point on quad.</param> 
		/// <param name="p4">Fourth point on quad.</param> 
		/// <param name="color">color of the quad.</param>
		public Quad(float[] p1, float[] p2, float[] p3, float[] p4, Color color) : base(color)
		{
			this.vertices = new float[4, 3];
			this.vertices2D = new float[4, 2];

			vertices[0, 0] = p1[0];
			vertices[0, 1] = p1[1];
			vertices[0, 2] = p1[2];
			vertices[1, 0] = p2[0];
			vertices[1, 1] = p2[1];
			vertices[1, 2] = p2[2];
			vertices[2, 0] = p3[0];
			vertices[2, 1] = p3[1];
			vertices[2, 2] = p3[2];
			vertices[3, 0] = p4[0];
			vertices[3, 1] = p4[1];
			vertices[3, 2] = p4[2];

			UpdateNormal();
		}

		#endregion

		/// <summary>
		///	Update the quad normal.
		/// </summary>
		protected void UpdateNormal()
		{
			// Update normal			
			normal = Geometry.Vector.Normal(
				new float[3] {vertices[0, 0], vertices[0, 1], vertices[0, 2]},
				new float[3] {vertices[1,0], vertices[1,1], vertices[1,2]},
				new float[3] {vertices[2,0], vertices[2,1], vertices[2,2]}
				);

			// Draw and DrawNormals use this array as is, so it is kept unit length for lighting
			// and for a normal line of length 1.
			Geometry.Vector.Normalize(ref normal);
		}

		/// <summary>
		///	Get the first vertex.
		/// </summary>
		public float[] Vertex1
		{
			// A fresh array is returned on each call, so changing it does not move the quad.
			get {return (new float[3] {vertices[0,0], vertices[0,1], vertices[0,2]});}
		}

		/// <summary>
		///	Get the second vertex.
		/// </summary>
		public float[] Vertex2
		{
			get {return (new float[3] {vertices[1,0], vertices[1,1], vertices[1,2]});}
		}

		/// <summary>
		///	Get the third vertex.
		/// </summary>
		public float[] Vertex3
		{
			get {return (new float[3] {vertices[2,0], vertices[2,1], vertices[2,2]});}
		}

		/// <summary>
		///	Get the fourth vertex.
		/// </summary>
		public float[] Vertex4
		{
			get {return (new float[3] {vertices[3,0], vertices[3,1], vertices[3,2]});}
		}

		/// <summary>
		///	Get or set the quad normal.
		/// </summary>
		[System.ComponentModel.Browsable(false)]
		public float[] Normal
		{
			get {return normal;}
			// The setter keeps the caller's array, so FlipNormal later negates that same array; it
			// also leaves the vertices and their order unchanged.
			set {normal = value;}
		}
	
		/// <summary>
		///	Get the area of the quad.
		/// </summary>
		[System.ComponentModel.Category("Mass")]
		public float Area
		{
			get
			{
				// The quad is split along the diagonal from vertex 1 to vertex 3, giving triangles
				// 1-2-3 and 1-3-4. For the unit square (0,0,0),(1,0,0),(1,1,0),(0,1,0) this gives
				// 0.5 + 0.5 = 1.
				return Triangle.Area3D(vertices[0,0], vertices[0,1], vertices[0,2],
									   vertices[1,0], vertices[1,1], vertices[1,2],
									   vertices[2,0], vertices[2,1], vertices[2,2]) +
					   Triangle.Area3D(vertices[0,0], vertices[0,1], vertices[0,2],
									   vertices[2,0], vertices[2,1], vertices[2,2],
									   vertices[3,0], vertices[3,1], vertices[3,2]);
			}
		}

		/// <summary>
		///	Get the volume under the quad as measured from the xy plane.
		/// </summary>
		[System.ComponentModel.Category("Mass")]
		public float Volume
		{
			get
			{				
				// Uses the same split as Area, so the volume is the sum under the two triangles
				// 1-2-3 and 1-3-4.
				return Triangle.VolumeUnder(vertices[0,0], vertices[0,1], vertices[0,2],
									   vertices[1,0], vertices[1,1], vertices[1,2],
									   vertices[2,0], vertices[2,1], vertices[2,2]) +
					   Triangle.VolumeUnder(vertices[0,0], vertices[0,1], vertices[0,2],
									   vertices[2,0], vertices[2,1], vertices[2,2],
									   vertices[3,0], vertices[3,1], vertices[3,2]);
			}
		}

		/// <summary>
		///	Draw the quad to the screen.
		/// </summary>
		public override void Draw()
		{			
			SetOpenGLColor();
			
			// Lighting is switched on and not switched back off, so later drawing inherits it.
			gl.Enable(gl.GL_LIGHTING);
			
			gl.Begin(gl.GL_QUADS);
			// One normal for all four corners gives the quad flat shading.
			gl.Normal3fv(normal);
			
			// The corner order sets the winding, and so which side OpenGL treats as the front;
			// FlipNormal reverses this order.
			gl.Vertex3f(vertices[0, 0], vertices[0, 1], vertices[0, 2]);
			gl.Vertex3f(vertices[1, 0], vertices[1, 1], vertices[1, 2]);
			gl.Vertex3f(vertices[2, 0], vertices[2, 1], vertices[2, 2]);
			gl.Vertex3f(vertices[3, 0], vertices[3, 1], vertices[3, 2]);

			gl.End();	
		}		

		/// <summary>
		///	Draw the quad to the screen without specifying OpenGL color.
		/// </summary>
		public override void DrawWithoutColor()
		{			
			gl.Enable(gl.GL_LIGHTING);
			
			gl.Begin(gl.GL_QUADS);
			gl.Normal3fv(normal);
			
			gl.Vertex3f(vertices[0, 0], vertices[0, 1], vertices[0, 2]);
			gl.Vertex3f(vertices[1, 0], vertices[1, 1], vertices[1, 2]);
			gl.Vertex3f(vertices[2, 0], vertices[2, 1], vertices[2, 2]);
			gl.Vertex3f(vertices[3, 0], vertices[3, 1], vertices[3, 2]);

			gl.End();	
		}			

		/// <summary>
		///	Draw the quad edges to the screen.
		/// </summary>
		public override void DrawEdges()
		{			
			SetOpenGLColor();

			// This emits a filled GL_QUADS like Draw does; how it looks depends on the polygon
			// mode set by the caller.
			gl.Begin(gl.GL_QUADS);
			
			gl.Vertex3f(vertices[0, 0], vertices[0, 1], vertices[0, 2]);
			gl.Vertex3f(vertices[1, 0], vertices[1, 1], vertices[1, 2]);
			gl.Vertex3f(vertices[2, 0], vertices[2, 1], vertices[2, 2]);
			gl.Vertex3f(vertices[3, 0], vertices[3, 1], vertices[3, 2]);

			gl.End();	
		}		
		
		/// <summary>
		///	Draw the quad in wireframe to the screen.
		/// </summary>
		public override void DrawWireframe()
		{			
			SetOpenGLColor();

			gl.Begin(gl.GL_QUADS);
			
			gl.Vertex3f(vertices[0, 0], vertices[0, 1], vertices[0, 2]);
			gl.Vertex3f(vertices[1, 0], vertices[1, 1], vertices[1, 2]);
			gl.Vertex3f(vertices[2, 0], vertices[2, 1], vertices[2, 2]);
			gl.Vertex3f(vertices[3, 0], vertices[3, 1], vertices[3, 2]);

			gl.End();		
		}

		/// <summary>
		///	Draw the quad to the screen for shadow volume generation.
		/// </summary>
		public override void DrawForShadow()
		{			
			gl.Begin(gl.GL_QUADS);
			
			gl.Vertex3f(vertices[0, 0], vertices[0, 1], vertices[0, 2]);
			gl.Vertex3f(vertices[1, 0], vertices[1, 1], vertices[1, 2]);
			gl.Vertex3f(vertices[2, 0], vertices[2, 1], vertices[2, 2]);
			gl.Vertex3f(vertices[3, 0], vertices[3, 1], vertices[3, 2]);


			gl.End();		
		}		

		/// <summary>
		///	Draw the quad normals.
		/// </summary>
		public override void DrawNormals()
		{			
			// There is no Begin or End here, so the caller must wrap these two vertices in its own
			// line primitive. The line starts at vertex 1 and runs one normal length from it.
			gl.Vertex3f(vertices[0, 0], vertices[0, 1], vertices[0, 2]);
			gl.Vertex3f(vertices[0, 0]+normal[0], vertices[0, 1]+normal[1], vertices[0, 2]+normal[2]);
		}		

		/// <summary>
		///	Negate the quad normal and reverse the node order
		/// </summary>
		public override void FlipNormal()
		{
			normal[0] = -normal[0];
			normal[1] = -normal[1];
			normal[2] = -normal[2];

			// Swapping corners 2 and 4 turns the order 1-2-3-4 into 1-4-3-2, which reverses the
			// winding to match the negated normal. Corners 1 and 3 stay in place, so the 1-3
			// diagonal used by Area, Volume and the IXLATO split is unchanged.
			float tx = vertices[1,0];
			float ty = vertices[1,1];
			float tz = vertices[1,2];
			vertices[1,0] = vertices[3,0];
			vertices[1,1] = vertices[3,1];
			vertices[1,2] = vertices[3,2];
			vertices[3,0] = tx;
			vertices[3,1] = ty;
			vertices[3,2] = tz;
		}		

		/// <summary>
		///	Draw the quad to the screen for selection.
		/// </summary>
		public override void DrawForSelection(Color indexMappedColor)
		{			
			// The mapped color is written from its raw bytes in place of SetOpenGLColor, so the
			// quad carries exactly that color.
			gl.Color3ub(indexMappedColor.R, indexMappedColor.G, indexMappedColor.B);

			gl.Begin(gl.GL_QUADS);
			
			gl.Vertex3f(vertices[0, 0], vertices[0, 1], vertices[0, 2]);
			gl.Vertex3f(vertices[1, 0], vertices[1, 1], vertices[1, 2]);
			gl.Vertex3f(vertices[2, 0], vertices[2, 1], vertices[2, 2]);
			gl.Vertex3f(vertices[3, 0], vertices[3, 1], vertices[3, 2]);

			gl.End();
		}		

		public override EntityStandard Duplicate()
		{
			// The copy is rebuilt through the constructor, so it gets its own vertex array and a
			// normal recomputed from corners 1-3. A normal assigned through Normal is not carried
			// over.
			return new Quad(vertices[0, 0], vertices[0, 1], vertices[0, 2],
				vertices[1, 0], vertices[1, 1], vertices[1, 2], 
				vertices[2, 0], vertices[2, 1], vertices[2, 2],
				vertices[3, 0], vertices[3, 1], vertices[3, 2],
				color);
		}
		
		public override void AddIgesEntities(ArrayList igesEntities, ref int index)
		{
			// Build a ruled surface from edges 1-2 and 4-3
			Iges.Line cv1 = new Iges.Line(vertices[0, 0], vertices[0, 1], vertices[0, 2], vertices[1, 0], vertices[1, 1], vertices[1, 2], "01010000");
			// Each line gets its ID before the surface is built, because the surface refers to
			// them by EntityID.
			cv1.AssignID(ref index); cv1.AddToTheList(igesEntities);
			// This edge runs from corner 4 to corner 3, in the same direction as the edge from 1
			// to 2, so the rulings join 1 to 4 and 2 to 3. Reversing either line would twist the
			// surface.
			Iges.Line cv2 = new Iges.Line(vertices[3, 0], vertices[3, 1], vertices[3, 2], vertices[2, 0], vertices[2, 1], vertices[2, 2], "01010000");
			cv2.AssignID(ref index); cv2.AddToTheList(igesEntities);
			Iges.RuledSurface ruledSurface = new Iges.RuledSurface(cv1.EntityID, cv2.EntityID, 0, color);
			// Children are numbered before the surface itself, so they take the lower IDs.
			ruledSurface.CreateChildren(ref index);
			ruledSurface.AssignID(ref index); ruledSurface.AddToTheList(igesEntities);
		}
		
		public override int NumberOfTriangles()
		{
			// This count has to match the two facets that WriteBinaryIXLATO writes.
			return 2;
		}
		
		public override void WriteBinaryIXLATO(BinaryWriter bw)
		{
			// The following is based on the portion of the specification for the color extension for IXLATO files from Materialise
			// This is the rationale for doing it this way, as noted in the specification:
			// The original specification set aside 2 bytes for a color value. Unfortunately, the manner
			// of introducing color was not specified. Apparantly, only software writers knew how they
			// were doing this and most of them kept this method top secret. So a new method had to be
			// invented without knowing how others were doing it. According to the new specification
			// the first bit of the color value is a flag for bit or byte use. The lowest byte is identical to
			// the old uses, so any old color value can still be read correctly.

			float[] nn = new float[3];
			// The normal is normalized on a copy so that the stored normal, which may come from
			// the Normal setter, is left untouched.
			normal.CopyTo(nn, 0);
			Geometry.Vector.Normalize(ref nn);
			
			// Each IXLATO facet is a normal, three vertices and a 2-byte attribute, which is 50 bytes
			// in all.
			bw.Write(nn[0]);
			bw.Write(nn[1]);
			bw.Write(nn[2]);
			
			bw.Write(vertices[0, 0]);
			bw.Write(vertices[0, 1]);
			bw.Write(vertices[0, 2]);
			bw.Write(vertices[1, 0]);
			bw.Write(vertices[1, 1]);
			bw.Write(vertices[1, 2]);
			bw.Write(vertices[2, 0]);
			bw.Write(vertices[2, 1]);
			bw.Write(vertices[2, 2]);
			// Each channel is scaled from 0-255 down to 0-31. For example, R=255, G=128, B=0 gives
			// 31 + (15<<5) = 511. The largest value, 32767, leaves the top bit at 0.
			short colorAttribute = (short)((color.B*31/255 << 10) + (color.G*31/255 << 5) + color.R*31/255); // this is boolean + BBBBBGGGGGRRRRR
			bw.Write(colorAttribute);
			
			// Second triangle formed from points 1,3,4
			bw.Write(nn[0]);
			bw.Write(nn[1]);
			bw.Write(nn[2]);
			bw.Write(vertices[0, 0]);
			bw.Write(vertices[0, 1]);
			bw.Write(vertices[0, 2]);
			bw.Write(vertices[2, 0]);
			bw.Write(vertices[2, 1]);
			bw.Write(vertices[2, 2]);
			bw.Write(vertices[3, 0]);
			bw.Write(vertices[3, 1]);
			bw.Write(vertices[3, 2]);
			bw.Write(colorAttribute);
		}
		
		public override void WriteDXF(Dxf dxf, TextWriter tw)
		{
			// DXF 3DFACE takes all four corners, so no split into triangles is needed here.
			dxf.Write3DFACE(
				new float[3]{vertices[0, 0], vertices[0, 1], vertices[0, 2]},
				new float[3]{vertices[1, 0], vertices[1, 1], vertices[1, 2]},
				new float[3]{vertices[2, 0], vertices[2, 1], vertices[2, 2]},
				new float[3]{vertices[3, 0], vertices[3, 1], vertices[3, 2]},
				color, tw);
		}

	}
}
