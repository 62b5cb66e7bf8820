/*
 * Defines a two-point line entity that draws itself as one OpenGL segment, copies itself, and
 * exports itself to IGES and DXF. RichLine extends it with a line width and a 16-bit stipple
 * pattern. Each draw method emits the segment from the vertices array. They differ in whether they
 * set the entity color, disable lighting or use a color given by the caller.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Collections;
using System.IO;
using OpenGL;
using openglFramework.Iges;


namespace openglFramework.Standard {

	/// <summary>
	/// Summary description for Line.
	/// </summary>
	[Serializable]
    public class Line: EntityProfessional {

		/// <summary>
		/// Allocates no vertex arrays here.
		/// </summary>
		public Line() {
		}

		public Line(float x1,float y1,float z1,float x2,float y2,float z2,Color color):base(color) {
			// Row 0 holds the first endpoint and row 1 the second, each as x, y, z; vertices2D
			// gets room for two 2D points.
			vertices = new float[2,3];
			vertices2D = new float[2,2];
			vertices[0,0] = x1; vertices[0,1] = y1; vertices[0,2] = z1;
			vertices[1,0] = x2; vertices[1,1] = y2; vertices[1,2] = z2;
		}

		public Line(float[] p1,float[] p2,Color color): base(color) {
			vertices = new float[2,3];
			vertices2D = new float[2,2];
			vertices[0,0] = p1[0]; vertices[0,1] = p1[1]; vertices[0,2] = p1[2];
			vertices[1,0] = p2[0]; vertices[1,1] = p2[1]; vertices[1,2] = p2[2];
		}

		/// <summary>
		/// Returns a new array, so changing it does not move the line.
		/// </summary>
		public float[] Vertex1 {
			get { return new float[]{vertices[0,0],vertices[0,1],vertices[0,2]}; }
		}

		public float[] Vertex2 {
			get { return new float[]{vertices[1,0],vertices[1,1],vertices[1,2]}; }
		}

		public override void Draw() {
            SetOpenGLColor();
            OpenGL.gl.Disable(OpenGL.gl.LIGHTING);
			OpenGL.gl.Begin(OpenGL.gl.LINES);
				OpenGL.gl.Vertex3f(vertices[0,0],vertices[0,1],vertices[0,2]);
				OpenGL.gl.Vertex3f(vertices[1,0],vertices[1,1],vertices[1,2]);
			OpenGL.gl.End();

		}

		/// <summary>
		/// Draws with whatever OpenGL color is already current.
		/// </summary>
		public override void DrawWithoutColor() {
			OpenGL.gl.Disable(OpenGL.gl.LIGHTING);
			OpenGL.gl.Begin(OpenGL.gl.LINES);
				OpenGL.gl.Vertex3f(vertices[0,0],vertices[0,1],vertices[0,2]);
				OpenGL.gl.Vertex3f(vertices[1,0],vertices[1,1],vertices[1,2]);
			OpenGL.gl.End();
		}

		/// <summary>
		/// Unlike Draw, this leaves lighting in its current state.
		/// </summary>
		public override void DrawWireframe() {
			SetOpenGLColor();
			OpenGL.gl.Begin(OpenGL.gl.LINES);
			OpenGL.gl.Vertex3f(vertices[0,0],vertices[0,1],vertices[0,2]);
			OpenGL.gl.Vertex3f(vertices[1,0],vertices[1,1],vertices[1,2]);
			OpenGL.gl.End();
		}

		/// <summary>
		/// Sets the given color directly instead of the entity color.
		/// </summary>
		public override void DrawForSelection(Color indexMappedColor) {
            gl.Color3ub(indexMappedColor.R, indexMappedColor.G, indexMappedColor.B);
			OpenGL.gl.Begin(OpenGL.gl.LINES);
			OpenGL.gl.Vertex3f(vertices[0,0],vertices[0,1],vertices[0,2]);
			OpenGL.gl.Vertex3f(vertices[1,0],vertices[1,1],vertices[1,2]);
			OpenGL.gl.End();
		}

		public override EntityStandard Duplicate() {
			return new   Line(vertices[0,0],vertices[0,1],vertices[0,2],
                              vertices[1,0],vertices[1,1],vertices[1,2],this.color);
		}

		/// <summary>
		/// CreateChildren hands out IDs from index before the line takes its own, then the line and
		/// its children are added to igesEntities.
		/// </summary>
		public override void AddIgesEntities(ArrayList igesEntities,ref int index) {
			Iges.Line igesLine = new Iges.Line(vertices[0,0],vertices[0,1],vertices[0,2],
                                          vertices[1,0],vertices[1,1],vertices[1,2],this.color);
			igesLine.CreateChildren(ref index);
			igesLine.AssignID(ref index);
			igesLine.AddToTheList(igesEntities);
		}

		public override void WriteDXF(Dxf dxf,TextWriter tw) {
			dxf.WriteLINE(vertices[0,0],vertices[0,1],vertices[0,2],
                          vertices[1,0],vertices[1,1],vertices[1,2],this.color,tw);
		}

	}

	/// <summary>
	/// Summary description for RichLine.
	/// </summary>
	[Serializable]
	public class RichLine:Line {

		protected float weight;
		protected ushort pattern;

		/// <summary>
		/// Weight and pattern stay zero here.
		/// </summary>
		public RichLine():base() {}

		/// <summary>
		/// The 2D form sets both z values to 0 and uses pattern 0xFFFF, with every bit set, so the
		/// line is drawn solid.
		/// </summary>
		public RichLine(float x1,float y1,float x2,float y2,float weight,Color color):base(x1,y1,0,x2,y2,0,color) {
			this.weight = weight;
			pattern = 0xFFFF;
		}

		public RichLine(float x1,float y1,float z1,float x2,float y2,float z2,float weight,ushort pattern,Color color):
                        base(x1,y1,z1,x2,y2,z2,color) {
			this.weight = weight;
			this.pattern = pattern;
		}

		public RichLine(float[] p1,float[] p2,float weight,ushort pattern,Color color):base(p1,p2,color) {
			this.weight = weight;
			this.pattern = pattern;
		}

		/// <summary>
		/// Category groups this property under Attributes in a PropertyGrid.
		/// </summary>
		[Category("Attributes")]
		public float Weight {
			get { return weight; }
			set { weight = value; }
		}

		[Category("Attributes")]
		public ushort Pattern {
			get { return pattern; }
			set { pattern = value; }
		}

		public override void Draw() {
            SetOpenGLColor();

            OpenGL.gl.Disable(OpenGL.gl.LIGHTING);
			OpenGL.gl.LineWidth(weight); 
			// A factor of 3 stretches each pattern bit over three pixels, so the 16-bit pattern
			// repeats every 48 pixels.
			OpenGL.gl.LineStipple(3,pattern);
			OpenGL.gl.Enable(OpenGL.gl.LINE_STIPPLE);
			OpenGL.gl.Begin(OpenGL.gl.LINES);
				OpenGL.gl.Vertex3f(vertices[0,0],vertices[0,1],vertices[0,2]);
				OpenGL.gl.Vertex3f(vertices[1,0],vertices[1,1],vertices[1,2]);
			OpenGL.gl.End();
			// Width and stipple are reset so that later entities draw at width 1 and without
			// stipple.
			OpenGL.gl.LineWidth(1);
			OpenGL.gl.Disable(OpenGL.gl.LINE_STIPPLE);
		}

		/// <summary>
		/// Uses the same width and stipple as Draw, giving the same on-screen shape; stipple is
		/// disabled afterward, but the width is left at weight.
		/// </summary>
		public override void DrawForSelection(Color indexMappedColor) {
			OpenGL.gl.Color3ub(indexMappedColor.R,indexMappedColor.G,indexMappedColor.B);
			OpenGL.gl.LineWidth(weight); 
			OpenGL.gl.LineStipple(3,pattern);
			OpenGL.gl.Enable(OpenGL.gl.LINE_STIPPLE);
			OpenGL.gl.Begin(OpenGL.gl.LINES);
				OpenGL.gl.Vertex3f(vertices[0,0],vertices[0,1],vertices[0,2]);
				OpenGL.gl.Vertex3f(vertices[1,0],vertices[1,1],vertices[1,2]);
			OpenGL.gl.End();
			OpenGL.gl.Disable(OpenGL.gl.LINE_STIPPLE);
		}

		/// <summary>
		/// Overrides Line.Duplicate so that the copy keeps weight and pattern.
		/// </summary>
		public override EntityStandard Duplicate() {
			return new RichLine(vertices[0,0],vertices[0,1],vertices[0,2],vertices[1,0],vertices[1,1],vertices[1,2],weight,pattern,color);
            
		}



	}
}
