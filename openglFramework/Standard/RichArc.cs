/*
 * Extends Arc with a line width and a 16-bit stipple pattern, and draws the arc as a stippled line
 * strip. Both constructors place the arc in the z = 0 plane with no transformation.
 */
using System;
using System.Drawing;
using openglFramework.Iges;

namespace openglFramework.Standard
{
    /// <summary>An Arc. With physical attributes (weight, pattern)</summary>
	[Serializable]
	public class RichArc : Arc
	{
		// Physical attributes
		protected float weight;
		protected ushort pattern;

		public RichArc(float xCenter,float yCenter,float radius,float startAngle,float endAngle,float weight,ushort pattern,Color color)
			: base(xCenter, yCenter, 0, radius, startAngle, endAngle, (openglFramework.Geometry.Transformation) null, color)
		{
			this.weight = weight;
			this.pattern = pattern;
		}

		public RichArc(float xCenter,float yCenter,float radius,float startAngle,float endAngle,float weight,Color color)
			: base(xCenter, yCenter, 0, radius, startAngle, endAngle, (openglFramework.Geometry.Transformation) null, color)
		{
			this.weight = weight;
			// 0xffff sets every bit of the pattern, which draws a solid line.
			this.pattern = 0xffff;
		}

        /// <summary>Line weight.</summary>
		[System.ComponentModel.Category("Attributes"),]
		public float Weight
		{
			get{
				return this.weight;}
			set{
				this.weight = value;}
		}

        /// <summary>Line pattern.</summary>
		[System.ComponentModel.Category("Attributes"),]
		public ushort Pattern
		{
			get{
				return this.pattern;}
			set{
				this.pattern = value;}
		}

       /// <summary>To draw the arc.</summary>
		public override void Draw()
		{
			this.SetOpenGLColor();
			OpenGL.gl.Disable(OpenGL.GL_LIGHTING);
			OpenGL.gl.LineWidth(this.weight);
			// Factor 3 stretches each bit of the pattern over three pixels.
			OpenGL.gl.LineStipple(3,this.pattern);
			OpenGL.gl.Enable(OpenGL.GL_LINE_STIPPLE);
			OpenGL.gl.Begin(OpenGL.GL_LINE_STRIP);
            for(int i=0;i<this.vertices.GetLength(0);i++)
            {
                OpenGL.gl.Vertex3f(this.vertices[i,0],this.vertices[i,1],this.vertices[i,2]);
            }
			OpenGL.gl.End();
			// Width and stipple are global OpenGL state, so they are reset here or they would
			// apply to lines drawn later.
			OpenGL.gl.LineWidth(1.0f);
			OpenGL.gl.Disable(OpenGL.GL_LINE_STIPPLE);
		}
	}
}
