/*
 * Holds a four-corner face as a 4x3 vertex array with one unit normal, and draws, picks, measures
 * and exports it. The normal comes only from corners 0, 1 and 2 and is recomputed only by
 * UpdateNormal, so code that edits vertices must call it afterwards. Area, Volume and the binary
 * facet writer all split the face into triangles 0-1-2 and 0-2-3, which assumes the corners run in
 * order around the outline. FlipNormal negates the normal and reverses the corner order together,
 * which keeps the winding and the normal consistent.
 */
using System;
using System.ComponentModel;
using System.Collections;
using openglFramework;
using OpenGL;
using System.Drawing;
using openglFramework.Geometry;

namespace CustomOpenGL
{
	[Serializable]
	public class QuadComposite : CustomEntity
	{
        #region Variable Declarations
        /// <summary>
        /// One normal serves the whole face: Draw sends it once, and both binary facets write it.
        /// </summary>
        protected float []normal;
		#endregion

        #region Constructors
        public QuadComposite()
		{
			// Only the 2D buffer is allocated here. No vertices are set and UpdateNormal is not
			// run, so normal stays null.
			vertices2D = new float[4,2];
		}

        public QuadComposite(float p1x, float p1y, float p1z,
                             float p2x, float p2y, float p2z,
                             float p3x, float p3y, float p3z,
                             float p4x, float p4y, float p4z,
                            Color color) : base( color )
        {
            vertices = new float[4, 3] { {p1x,p1y,p1z},{p2x,p2y,p2z},{p3x,p3y,p3z},{p4x,p4y,p4z} };
            vertices2D = new float[4, 2];

            // Must come after vertices is filled, because the normal is derived from it.
            UpdateNormal();
        }

		public QuadComposite(float []p1, float []p2, float []p3, float []p4, Color color) : base( color )
		{
			vertices = new float[4,3]{ {p1[0],p1[1],p1[2]},{p2[0],p2[1],p2[2]},{p3[0],p3[1],p3[2]},{p4[0],p4[1],p4[2]} };
			vertices2D = new float[4,2];

            UpdateNormal();
		}
		#endregion

        #region Methods
        /// <summary>
        /// The fourth corner does not take part, so a non-planar quad is lit as if it lay in the
        /// plane of its first three corners.
        /// </summary>
        protected void UpdateNormal()
        {
            normal = openglFramework.Geometry.Vector.Normal(
                new float[] { vertices[0, 0], vertices[0, 1], vertices[0, 2] },
                new float[] { vertices[1, 0], vertices[1, 1], vertices[1, 2] },
                new float[] { vertices[2, 0], vertices[2, 1], vertices[2, 2] } );

            Vector.Normalize(ref normal);
        }
        #endregion

        #region Properties
        public float[] Vertex1
        {
            get
            {
                // Returns a fresh copy, so writing into the result leaves the quad unchanged.
                return new float[3] { vertices[0, 0], vertices[0, 1], vertices[0, 2] };
            }
        }

        public float[] Vertex2
        {
            get
            {
                return new float[3] { vertices[1, 0], vertices[1, 1], vertices[1, 2] };
            }
        }

        public float[] Vertex3
        {
            get
            {
                return new float[3] { vertices[2, 0], vertices[2, 1], vertices[2, 2] };
            }
        }

        public float[] Vertex4
        {
            get
            {
                return new float[3] { vertices[3, 0], vertices[3, 1], vertices[3, 2] };
            }
        }

        /// <summary>
        /// The setter stores the given array itself without normalizing it. FlipNormal later
        /// negates it in place, which also changes any caller holding that array.
        /// </summary>
        [Browsable(false)]
		public float []Normal
		{
			get
			{
				return normal;
			}
			set
			{
				normal = value;
			}
		}

		[Category("Mass")]
		public float Area
		{
			get
			{
				// Sums triangles 0-1-2 and 0-2-3. Example: the unit square (0,0,0), (1,0,0),
				// (1,1,0), (0,1,0) gives 0.5 + 0.5 = 1.
				return	Triangle.Area3D(vertices[0,0],vertices[0,1],vertices[0,2],
										vertices[1,0],vertices[1,1],vertices[1,2],
										vertices[2,0],vertices[2,1],vertices[2,2]) +
						Triangle.Area3D(vertices[0,0],vertices[0,1],vertices[0,2],
										vertices[2,0],vertices[2,1],vertices[2,2],
										vertices[3,0],vertices[3,1],vertices[3,2]);
			}
		}

		[Category("Mass")]
		public float Volume
		{
			get
			{
				// Uses the same two-triangle split as Area and adds the two results.
				return	Triangle.VolumeUnder(vertices[0,0],vertices[0,1],vertices[0,2],
											 vertices[1,0],vertices[1,1],vertices[1,2],
											 vertices[2,0],vertices[2,1],vertices[2,2]) +
						Triangle.VolumeUnder(vertices[0,0],vertices[0,1],vertices[0,2],
											 vertices[2,0],vertices[2,1],vertices[2,2],
											 vertices[3,0],vertices[3,1],vertices[3,2]);
			}
		}
		#endregion

		#region Basic Drawing Methods
		public override void Draw()
		{
			this.SetOpenGLColor();
			// Lighting is switched on and left on for whatever is drawn next.
			gl.Enable(gl.GL_LIGHTING);
			
			gl.Begin(gl.GL_POLYGON);
				gl.Normal3fv(normal);
				gl.Vertex3f(vertices[0,0],vertices[0,1],vertices[0,2]);
				gl.Vertex3f(vertices[1,0],vertices[1,1],vertices[1,2]);
				gl.Vertex3f(vertices[2,0],vertices[2,1],vertices[2,2]);
				gl.Vertex3f(vertices[3,0],vertices[3,1],vertices[3,2]);
			gl.End();
		}

		/// <summary>
		/// Uses whatever color is current, so the caller decides the color.
		/// </summary>
		public override void DrawWithoutColor()
		{
			gl.Enable(gl.GL_LIGHTING);
			
			gl.Begin(gl.GL_POLYGON);
				gl.Normal3fv(normal);
				gl.Vertex3f(vertices[0,0],vertices[0,1],vertices[0,2]);
				gl.Vertex3f(vertices[1,0],vertices[1,1],vertices[1,2]);
				gl.Vertex3f(vertices[2,0],vertices[2,1],vertices[2,2]);
				gl.Vertex3f(vertices[3,0],vertices[3,1],vertices[3,2]);
			gl.End();
		}

		public override void DrawEdges()
		{
			this.SetOpenGLColor();
			gl.Begin(gl.GL_LINE_LOOP);
				gl.Vertex3f(vertices[0,0],vertices[0,1],vertices[0,2]);
				gl.Vertex3f(vertices[1,0],vertices[1,1],vertices[1,2]);
				gl.Vertex3f(vertices[2,0],vertices[2,1],vertices[2,2]);
				gl.Vertex3f(vertices[3,0],vertices[3,1],vertices[3,2]);
			gl.End();
		}

		public override void DrawWireframe()
		{
			this.SetOpenGLColor();
			gl.Begin(gl.GL_LINE_LOOP);
				gl.Vertex3f(vertices[0,0],vertices[0,1],vertices[0,2]);
				gl.Vertex3f(vertices[1,0],vertices[1,1],vertices[1,2]);
				gl.Vertex3f(vertices[2,0],vertices[2,1],vertices[2,2]);
				gl.Vertex3f(vertices[3,0],vertices[3,1],vertices[3,2]);
			gl.End();
		}

		/// <summary>
		/// Sends no color or normal; the shadow pass sets the color before calling this.
		/// </summary>
		public override void DrawForShadow()
		{
			gl.Begin(gl.GL_POLYGON);
				gl.Vertex3f(vertices[0,0],vertices[0,1],vertices[0,2]);
				gl.Vertex3f(vertices[1,0],vertices[1,1],vertices[1,2]);
				gl.Vertex3f(vertices[2,0],vertices[2,1],vertices[2,2]);
				gl.Vertex3f(vertices[3,0],vertices[3,1],vertices[3,2]);
			gl.End();
		}

		/// <summary>
		/// Emits two vertices without Begin or End, so it works only inside a line primitive the
		/// caller has opened. The segment runs from corner 0 along the normal, one unit long for a
		/// unit normal.
		/// </summary>
		public override void DrawNormals()
		{
			gl.Vertex3f(vertices[0,0],vertices[0,1],vertices[0,2]);
			gl.Vertex3f(vertices[0,0]+normal[0],vertices[0,1]+normal[1],vertices[0,2]+normal[2]);
		}

		/// <summary>
		/// Swapping corners 1 and 3 turns the order 0,1,2,3 into 0,3,2,1, which reverses the
		/// winding to match the negated normal while corner 0 stays first.
		/// </summary>
		public override void FlipNormal()
		{
			normal[0] = -normal[0];
			normal[1] = -normal[1];
			normal[2] = -normal[2];

			float x1 = vertices[1,0];
			float y1 = vertices[1,1];
			float z1 = vertices[1,2];

			vertices[1,0] = vertices[3,0];
			vertices[1,1] = vertices[3,1];
			vertices[1,2] = vertices[3,2];

			vertices[3,0] = x1;
			vertices[3,1] = y1;
			vertices[3,2] = z1;
		}

		#endregion

		#region Selection
		public override void DrawForSelection(Color indexMappedColor)
		{
			// A flat index-mapped color identifies this face when the picked pixel color is read
			// back.
			gl.Color3ub(indexMappedColor.R,indexMappedColor.G,indexMappedColor.B);
			gl.Begin(gl.GL_QUADS);
				gl.Vertex3f(vertices[0,0],vertices[0,1],vertices[0,2]);
				gl.Vertex3f(vertices[1,0],vertices[1,1],vertices[1,2]);
				gl.Vertex3f(vertices[2,0],vertices[2,1],vertices[2,2]);
				gl.Vertex3f(vertices[3,0],vertices[3,1],vertices[3,2]);
			gl.End();
		}
		#endregion

		#region Copying
		/// <summary>
		/// Builds the copy from the corners, so its normal is recomputed; a normal set through the
		/// property is not carried over.
		/// </summary>
		public override openglFramework.Standard.EntityStandard Duplicate()
		{
			return new QuadComposite(vertices[0,0],vertices[0,1],vertices[0,2],
									 vertices[1,0],vertices[1,1],vertices[1,2],
									 vertices[2,0],vertices[2,1],vertices[2,2],
									 vertices[3,0],vertices[3,1],vertices[3,2], 
									 color);
		}
		#endregion

		#region Writing
		/// <summary>
		/// The top line runs from corner 0 to 1 and the bottom line from 3 to 2, so both point the
		/// same way and the ruled surface between them does not twist. Each AssignID and
		/// CreateChildren call advances index, so this call order fixes the entity IDs.
		/// </summary>
		public override void AddIgesEntities(ArrayList igesEntities, ref int index)
		{
			//first make the vectors top=>bottom=>bottom=>top
			openglFramework.Iges.Line top = new openglFramework.Iges.Line(vertices[0,0],vertices[0,1],vertices[0,2],
										  vertices[1,0],vertices[1,1],vertices[1,2],
										  "01010000");
			top.AssignID(ref index);
			top.AddToTheList(igesEntities);

			openglFramework.Iges.Line bottom = new openglFramework.Iges.Line(vertices[3,0],vertices[3,1],vertices[3,2],
											 vertices[2,0],vertices[2,1],vertices[2,2],
											 "01010000");
			bottom.AssignID(ref index);
			bottom.AddToTheList(igesEntities);

			//make a ruled surface
			openglFramework.Iges.RuledSurface surf = new openglFramework.Iges.RuledSurface(top.EntityID,bottom.EntityID,0,color);
			surf.CreateChildren(ref index);
			surf.AssignID(ref index);
			surf.AddToTheList(igesEntities);
		}

		public override int NumberOfTriangles()
		{
			// Must match the two facets written by WriteBinaryIXLATO, because the IXLATO header count
			// relies on it.
			return 2;
		}

		/// <summary>
		/// Writes two facet records of 50 bytes each: a 12-byte normal, three 12-byte corners and a
		/// 2-byte attribute. They cover triangles 0-1-2 and 0-2-3.
		/// </summary>
		public override void WriteBinaryIXLATO(System.IO.BinaryWriter bw)
		{
			// Normalizes a copy so the stored normal is left as it is.
			float []normalVector = new float[3];
			this.normal.CopyTo(normalVector,0);
			Vector.Normalize(ref normalVector);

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

			//set the attribute to the color
			short attribute = 0;
			// Packs 5 bits per channel: blue in bits 10-14, green in bits 5-9 and red in bits 0-4.
			// Example: (R255,G128,B0) gives 31 + (15<<5) = 511.
			attribute = (short)((color.B*31/255)<<10);
			attribute += (short)((color.G*31/255)<<5);
			attribute += (short)((color.R*31/255));
			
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
		/// Writes the whole quad as a single 3DFACE, with the corners in stored order.
		/// </summary>
		public override void WriteDXF(Dxf dxf, System.IO.TextWriter tw)
		{
			dxf.Write3DFACE(new float[]{vertices[0,0],vertices[0,1],vertices[0,2]},
							new float[]{vertices[1,0],vertices[1,1],vertices[1,2]},
							new float[]{vertices[2,0],vertices[2,1],vertices[2,2]},
							new float[]{vertices[3,0],vertices[3,1],vertices[3,2]},
							color, tw);
		}
		#endregion
	}
}
