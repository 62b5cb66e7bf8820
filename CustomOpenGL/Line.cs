using System;
using System.Collections;
using System.Drawing;
using System.IO;
using openglFramework;
using openglFramework.Standard;

namespace CustomOpenGL
{
	/// <summary>
	/// A line between two points
	/// </summary>
	[Serializable()]
	public class Line: CustomEntity 
	{
		/// <summary>
		/// Leaves vertices unset; Draw, the vertex getters and Duplicate need the constructor that
		/// fills both endpoints.
		/// </summary>
		public Line(): base()
		{
		}

		/// <summary>
		/// A line from p1 to p2
		/// </summary>
		public Line(float x1,float y1, float z1,float x2,float y2, float z2, Color color):base(color)
		{
			vertices = new float[2, 3];
			vertices2D = new float[2, 2];
			vertices[0, 0] = x1; vertices[0, 1] = y1; vertices[0, 2] = z1;
			vertices[1, 0] = x2; vertices[1, 1] = y2; vertices[1, 2] = z2;
		}

		/// <summary>
		/// A line from p1 to p2
		/// </summary>
		public Line(float[] p1,float []p2, Color color):base(color)
		{
			// Copies the first three components of each point, so p1 and p2 need at least three
			// elements and later changes to them don't move the line.
			vertices = new float[2, 3];
			vertices2D = new float[2, 2];
			vertices[0, 0] = p1[0]; vertices[0, 1] = p1[1]; vertices[0, 2] = p1[2];
			vertices[1, 0] = p2[0]; vertices[1, 1] = p2[1]; vertices[1, 2] = p2[2];
		}

		public float[] Vertex1 
		{
			get
			{
				// Returns a fresh array, so editing the result never moves the line.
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

		/// <summary>
		/// Draw the line
		/// </summary>
		public override void Draw()
		{
			SetOpenGLColor();
			// Lighting is turned off so a line shows in its flat colour whatever the view's
			// lighting state is.
			OpenGL.gl.Disable(GlConstants.GL_LIGHTING);
			OpenGL.gl.Begin(GlConstants.GL_LINES);
				OpenGL.gl.Vertex3f(vertices[0,0], vertices[0,1], vertices[0,2]);
				OpenGL.gl.Vertex3f(vertices[1,0], vertices[1,1], vertices[1,2]);
			OpenGL.gl.End();
		}

		/// <summary>
		/// Draw the line with the default color values
		/// </summary>
		public override void DrawWithoutColor()
		{
			OpenGL.gl.Disable(GlConstants.GL_LIGHTING);
			OpenGL.gl.Begin(GlConstants.GL_LINES);
				OpenGL.gl.Vertex3f(vertices[0,0], vertices[0,1], vertices[0,2]);
				OpenGL.gl.Vertex3f(vertices[1,0], vertices[1,1], vertices[1,2]);
			OpenGL.gl.End();
		}

		/// <summary>
		/// Draws the line as wireframe
		/// </summary>
		public override void DrawWireframe()
		{
			// Unlike Draw, this leaves lighting in whatever state the caller set.
			SetOpenGLColor();
			OpenGL.gl.Begin(GlConstants.GL_LINES);
				OpenGL.gl.Vertex3f(vertices[0,0], vertices[0,1], vertices[0,2]);
				OpenGL.gl.Vertex3f(vertices[1,0], vertices[1,1], vertices[1,2]);
			OpenGL.gl.End();
		}

		/// <summary>
		/// Used to Draw for selection
		/// </summary>
		public override void DrawForSelection(Color indexMappedColor)
		{
			// Only R, G and B are sent, so any alpha in indexMappedColor is ignored.
			OpenGL.gl.Color3ub(indexMappedColor.R, indexMappedColor.G, indexMappedColor.B);
			OpenGL.gl.Begin(GlConstants.GL_LINES);
				OpenGL.gl.Vertex3f(vertices[0,0], vertices[0,1], vertices[0,2]);
				OpenGL.gl.Vertex3f(vertices[1,0], vertices[1,1], vertices[1,2]);
			OpenGL.gl.End();
		}

		/// <summary>
		/// Returns an exact copy of the entity
		/// </summary>
		public override EntityStandard Duplicate()
		{
			// Builds a new vertex array, so the copy and the original can be edited independently.
			return new Line(vertices[0,0], vertices[0,1], vertices[0,2], vertices[1,0], vertices[1,1], vertices[1,2], color);
		}
		
		/// <summary>
		/// Adds itself to a list of igesEntities. Useful for igesEntities output
		/// </summary>
		public override void AddIgesEntities(ArrayList igesEntities, ref int index)
		{
			openglFramework.Iges.Line igesLine = new openglFramework.Iges.Line(vertices[0,0], vertices[0,1], vertices[0,2], vertices[1,0], vertices[1,1], vertices[1,2], color); 
			// Children are created before the line takes its own ID, and both steps advance index
			// for the next entity.
			igesLine.CreateChildren(ref index);
			igesLine.AssignID(ref index);
			igesLine.AddToTheList(igesEntities);
		}

		/// <summary>
		/// Writes the line in dxf format
		/// </summary>
		public override void WriteDXF(Dxf dxf, TextWriter tw)
		{
			dxf.WriteLINE(vertices[0,0], vertices[0,1], vertices[0,2], vertices[1,0], vertices[1,1], vertices[1,2], color, tw);
		}
	} // Line
}
