/*
 * Draws support symbols for a structural model at a single point. The point's x, y and z and a
 * support type code sit in one four-column row of vertices. Draw, DrawEdges and DrawWireframe each
 * move to that point and compare the code with 1, 1.1, 2, 2.1, 3 and 3.1 to pick a triangle, a
 * rectangle or a disk with a base line, in either the XZ or the YZ plane. A code that matches none
 * of these draws nothing. Shadow drawing and normal flipping leave the support unchanged.
 */
using System;
using System.Drawing;
using openglFramework;
using openglFramework.Standard;

namespace CustomOpenGL
{
	/// <summary>
	/// Pinned and roller supports
	/// </summary>
	[Serializable()]
	internal class Bases: CustomEntity 
	{
		/// <summary>
		/// normal of the support
		/// </summary>
		protected float[] normal;

		/// <summary>
		/// The colour goes to the base class; vertices2D gets the same one-by-four shape as
		/// vertices.
		/// </summary>
		public Bases(float x1, float y1, float z1, float type, Color color): base(color)
		{
			vertices = new float[1, 4];
			vertices2D = new float[1, 4];
			// The fourth column holds the type code, and every draw method reads it. The
			// comparisons are exact, so the caller must pass the same float value, such as 1.1f.
			vertices[0, 0] = x1; vertices[0, 1] = y1; vertices[0, 2] = z1; vertices[0, 3] = type;
		}
		
		/// <summary>
		/// Draws the support
		/// </summary>
		public override void Draw()
		{
			SetOpenGLColor();
			OpenGL.gl.Enable(GlConstants.GL_BLEND);
			OpenGL.gl.Disable(GlConstants.GL_DEPTH_TEST);
			OpenGL.gl.BlendFunc(GlConstants.GL_SRC_ALPHA, GlConstants.GL_ONE_MINUS_SRC_ALPHA);		
		
			// Lighting is turned off so the flat colour is used unshaded, and this method does not
			// turn it back on.
			OpenGL.gl.Disable(GlConstants.GL_LIGHTING);
			// The push and pop keep this translation and any disk rotations from reaching entities
			// drawn later.
			OpenGL.gl.PushMatrix();
			OpenGL.gl.Translatef(vertices[0,0], vertices[0,1], vertices[0,2]);
			// Code 1 draws a triangle in the XZ plane with its apex at the point and its base at z
			// -0.3, running from x -0.3 to 0.3.
			if (vertices[0,3] == 1)
			{				
				OpenGL.gl.Begin(GlConstants.GL_POLYGON);
					OpenGL.gl.Vertex3f(0.0f, 0.0f, 0);
					OpenGL.gl.Vertex3f(0.3f, 0.0f, -0.3f);
					OpenGL.gl.Vertex3f(-0.3f, 0.0f, -0.3f);
				OpenGL.gl.End();
			}
			else if (vertices[0,3] == 1.1f)
			{
				// Code 1.1 draws the same triangle turned into the YZ plane.
				OpenGL.gl.Begin(GlConstants.GL_POLYGON);
					OpenGL.gl.Vertex3f(0.0f, 0.0f, 0);
					OpenGL.gl.Vertex3f(0.0f, 0.3f, -0.3f);
					OpenGL.gl.Vertex3f(0.0f, -0.3f, -0.3f);
				OpenGL.gl.End();
			}
			else if (vertices[0,3] == 2)
			{
				// Code 2 draws a 0.6 by 0.3 rectangle in the XZ plane, hanging below the point.
				OpenGL.gl.Begin(GlConstants.GL_POLYGON);
					OpenGL.gl.Vertex3f(-0.3f, 0.0f, 0);
					OpenGL.gl.Vertex3f(0.3f, 0.0f, 0);
					OpenGL.gl.Vertex3f(0.3f, 0.0f, -0.3f);
					OpenGL.gl.Vertex3f(-0.3f, 0.0f, -0.3f);
				OpenGL.gl.End();
			}
			else if (vertices[0,3] == 2.1f)
			{
				// Code 2.1 draws the same rectangle in the YZ plane.
				OpenGL.gl.Begin(GlConstants.GL_POLYGON);
					OpenGL.gl.Vertex3f(0.0f, -0.3f, 0);
					OpenGL.gl.Vertex3f(0.0f, 0.3f, 0);
					OpenGL.gl.Vertex3f(0.0f, 0.3f, -0.3f);
					OpenGL.gl.Vertex3f(0.0f, -0.3f, -0.3f);
				OpenGL.gl.End();
			}
			else if (vertices[0,3] == 3)
			{
				// Code 3 draws a disk of radius 0.3 centred 0.3 below the point. The quadric is
				// created and deleted on every call.
				IntPtr quad = OpenGL.glu.NewQuadric();
				OpenGL.glu.QuadricDrawStyle(quad, GlConstants.GLU_FILL);
				OpenGL.gl.Translatef(0.0f, 0.0f, -0.3f);
				// A GLU disk lies in the local z = 0 plane, and rotating it 90 degrees about X
				// lays it in the world XZ plane.
				OpenGL.gl.Rotatef(90.0f, 1f, 0f, 0f);
				OpenGL.glu.Disk(quad, 0, 0.3f, 24, 1);
				OpenGL.glu.DeleteQuadric(quad);
				// After the rotation, local (x, -0.3, 0) maps to (x, 0, -0.3) from the disk
				// centre. This puts the segment along the bottom of the disk, 0.6 below the point.
				OpenGL.gl.Begin(GlConstants.GL_LINE_LOOP);
					OpenGL.gl.Vertex3f(-0.3f, -0.3f, 0);
					OpenGL.gl.Vertex3f(0.3f, -0.3f, 0);
				OpenGL.gl.End();
			}
			else if (vertices[0,3] == 3.1f)
			{
				IntPtr quad = OpenGL.glu.NewQuadric();
				OpenGL.glu.QuadricDrawStyle(quad, GlConstants.GLU_FILL);
				OpenGL.gl.Translatef(0, 0, -0.3f);
				OpenGL.gl.Rotatef(90, 1, 0, 0);
				// The extra rotation about Y turns the disk into the YZ plane. The segment then
				// maps to (0, x, -0.3), so it runs along Y under the disk.
				OpenGL.gl.Rotatef(90, 0, 1, 0);
				OpenGL.glu.Disk(quad, 0, 0.3f, 24, 1);
				OpenGL.glu.DeleteQuadric(quad);
				OpenGL.gl.Begin(GlConstants.GL_LINE_LOOP);
					OpenGL.gl.Vertex3f(-0.3f, -0.3f, 0);
					OpenGL.gl.Vertex3f(0.3f, -0.3f, 0);
				OpenGL.gl.End();
			}
			
			OpenGL.gl.PopMatrix();
			
			OpenGL.gl.Disable(GlConstants.GL_BLEND);
			OpenGL.gl.Enable(GlConstants.GL_DEPTH_TEST);
		}

		/// <summary>
		/// Draws the shape edges
		/// </summary>
		public override void DrawEdges()
		{
			// Draws the same shapes as Draw, as line loops with GLU_LINE disks, and leaves
			// blending and the depth test untouched.
			SetOpenGLColor();
			OpenGL.gl.Disable(GlConstants.GL_LIGHTING);
			OpenGL.gl.PushMatrix();
			OpenGL.gl.Translatef(vertices[0,0], vertices[0,1], vertices[0,2]);
			
			if (vertices[0,3] == 1)
			{				
				OpenGL.gl.Begin(GlConstants.GL_LINE_LOOP);
					OpenGL.gl.Vertex3f(0.0f, 0.0f, 0);
					OpenGL.gl.Vertex3f(0.3f, 0.0f, -0.3f);
					OpenGL.gl.Vertex3f(-0.3f, 0.0f, -0.3f);
				OpenGL.gl.End();
			}
			else if (vertices[0,3] == 1.1f)
			{
				OpenGL.gl.Begin(GlConstants.GL_LINE_LOOP);
					OpenGL.gl.Vertex3f(0.0f, 0.0f, 0);
					OpenGL.gl.Vertex3f(0.0f, 0.3f, -0.3f);
					OpenGL.gl.Vertex3f(0.0f, -0.3f, -0.3f);
				OpenGL.gl.End();
			}
			else if (vertices[0,3] == 2)
			{
				OpenGL.gl.Begin(GlConstants.GL_LINE_LOOP);
					OpenGL.gl.Vertex3f(-0.3f, 0.0f, 0);
					OpenGL.gl.Vertex3f(0.3f, 0.0f, 0);
					OpenGL.gl.Vertex3f(0.3f, 0.0f, -0.3f);
					OpenGL.gl.Vertex3f(-0.3f, 0.0f, -0.3f);
				OpenGL.gl.End();
			}
			else if (vertices[0,3] == 2.1f)
			{
				OpenGL.gl.Begin(GlConstants.GL_LINE_LOOP);
					OpenGL.gl.Vertex3f(0.0f, -0.3f, 0);
					OpenGL.gl.Vertex3f(0.0f, 0.3f, 0);
					OpenGL.gl.Vertex3f(0.0f, 0.3f, -0.3f);
					OpenGL.gl.Vertex3f(0.0f, -0.3f, -0.3f);
				OpenGL.gl.End();
			}
			else if (vertices[0,3] == 3)
			{
				IntPtr quad = OpenGL.glu.NewQuadric();
				// GLU_LINE draws the disk as lines instead of filling it.
				OpenGL.glu.QuadricDrawStyle(quad, GlConstants.GLU_LINE);
				OpenGL.gl.Translatef(0.0f, 0.0f, -0.3f);
				OpenGL.gl.Rotatef(90.0f, 1f, 0f, 0f);
				OpenGL.glu.Disk(quad, 0, 0.3f, 24, 1);
				OpenGL.glu.DeleteQuadric(quad);
				OpenGL.gl.Begin(GlConstants.GL_LINE_LOOP);
					OpenGL.gl.Vertex3f(-0.3f, -0.3f, 0);
					OpenGL.gl.Vertex3f(0.3f, -0.3f, 0);
				OpenGL.gl.End();
			}
			else if (vertices[0,3] == 3.1f)
			{
				IntPtr quad = OpenGL.glu.NewQuadric();
				OpenGL.glu.QuadricDrawStyle(quad, GlConstants.GLU_LINE);
				OpenGL.gl.Translatef(0, 0, -0.3f);
				OpenGL.gl.Rotatef(90, 1, 0, 0);
				OpenGL.gl.Rotatef(90, 0, 1, 0);
				OpenGL.glu.Disk(quad, 0, 0.3f, 24, 1);
				OpenGL.glu.DeleteQuadric(quad);
				OpenGL.gl.Begin(GlConstants.GL_LINE_LOOP);
					OpenGL.gl.Vertex3f(-0.3f, -0.3f, 0);
					OpenGL.gl.Vertex3f(0.3f, -0.3f, 0);
				OpenGL.gl.End();
			}
			OpenGL.gl.PopMatrix();
		}

		/// <summary>
		/// Draws the shape as wireframe
		/// </summary>
		public override void DrawWireframe()
		{
			// Draws the same filled shapes as Draw, with lighting off, but leaves blending and the
			// depth test untouched.
			SetOpenGLColor();
			OpenGL.gl.Disable(GlConstants.GL_LIGHTING);
			OpenGL.gl.PushMatrix();
			OpenGL.gl.Translatef(vertices[0,0], vertices[0,1], vertices[0,2]);
			
			if (vertices[0,3] == 1)
			{				
				OpenGL.gl.Begin(GlConstants.GL_POLYGON);
					OpenGL.gl.Vertex3f(0.0f, 0.0f, 0);
					OpenGL.gl.Vertex3f(0.3f, 0.0f, -0.3f);
					OpenGL.gl.Vertex3f(-0.3f, 0.0f, -0.3f);
				OpenGL.gl.End();
			}
			else if (vertices[0,3] == 1.1f)
			{
				OpenGL.gl.Begin(GlConstants.GL_POLYGON);
					OpenGL.gl.Vertex3f(0.0f, 0.0f, 0);
					OpenGL.gl.Vertex3f(0.0f, 0.3f, -0.3f);
					OpenGL.gl.Vertex3f(0.0f, -0.3f, -0.3f);
				OpenGL.gl.End();
			}
			else if (vertices[0,3] == 2)
			{
				OpenGL.gl.Begin(GlConstants.GL_POLYGON);
					OpenGL.gl.Vertex3f(-0.3f, 0.0f, 0);
					OpenGL.gl.Vertex3f(0.3f, 0.0f, 0);
					OpenGL.gl.Vertex3f(0.3f, 0.0f, -0.3f);
					OpenGL.gl.Vertex3f(-0.3f, 0.0f, -0.3f);
				OpenGL.gl.End();
			}
			else if (vertices[0,3] == 2.1f)
			{
				OpenGL.gl.Begin(GlConstants.GL_POLYGON);
					OpenGL.gl.Vertex3f(0.0f, -0.3f, 0);
					OpenGL.gl.Vertex3f(0.0f, 0.3f, 0);
					OpenGL.gl.Vertex3f(0.0f, 0.3f, -0.3f);
					OpenGL.gl.Vertex3f(0.0f, -0.3f, -0.3f);
				OpenGL.gl.End();
			}
			else if (vertices[0,3] == 3)
			{
				IntPtr quad = OpenGL.glu.NewQuadric();
				OpenGL.glu.QuadricDrawStyle(quad, GlConstants.GLU_FILL);
				OpenGL.gl.Translatef(0.0f, 0.0f, -0.3f);
				OpenGL.gl.Rotatef(90.0f, 1f, 0f, 0f);
				OpenGL.glu.Disk(quad, 0, 0.3f, 24, 1);
				OpenGL.glu.DeleteQuadric(quad);
				OpenGL.gl.Begin(GlConstants.GL_LINE_LOOP);
					OpenGL.gl.Vertex3f(-0.3f, -0.3f, 0);
					OpenGL.gl.Vertex3f(0.3f, -0.3f, 0);
				OpenGL.gl.End();
			}
			else if (vertices[0,3] == 3.1f)
			{
				IntPtr quad = OpenGL.glu.NewQuadric();
				OpenGL.glu.QuadricDrawStyle(quad, GlConstants.GLU_FILL);
				OpenGL.gl.Translatef(0, 0, -0.3f);
				OpenGL.gl.Rotatef(90, 1, 0, 0);
				OpenGL.gl.Rotatef(90, 0, 1, 0);
				OpenGL.glu.Disk(quad, 0, 0.3f, 24, 1);
				OpenGL.glu.DeleteQuadric(quad);
				OpenGL.gl.Begin(GlConstants.GL_LINE_LOOP);
					OpenGL.gl.Vertex3f(-0.3f, -0.3f, 0);
					OpenGL.gl.Vertex3f(0.3f, -0.3f, 0);
				OpenGL.gl.End();
			}
			OpenGL.gl.PopMatrix();
		}

		/// <summary>
		/// Supports are not drawn for shadows
		/// </summary>
		public override void DrawForShadow()
		{
		}

		public override void FlipNormal()
		{
		}
	} // Bases
}
