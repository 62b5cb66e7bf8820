using System;
using System.Drawing;

namespace openglFramework.Standard
{
	/// <summary>A line displayed as a cylinder, as Joint displays a point as a sphere.</summary>
	[Serializable]
	public class Bar : Line
	{
		private float radius;

		/// <summary>The radius is 1, under the 2.5 of the joints at the bar ends.</summary>
		public Bar(float x1,float y1,float z1,float x2,float y2,float z2,Color color) : base(x1,y1,z1,x2,y2,z2,color)
		{
			this.radius = 1.0f;
		}

		public override void Draw()
		{
			this.SetOpenGLColor();
			OpenGL.gl.Enable(OpenGL.GL_LIGHTING);
			Cylinder(Vertex1,Vertex2,radius);
		}

		public override void DrawWithoutColor()
		{
			OpenGL.gl.Enable(OpenGL.GL_LIGHTING);
			Cylinder(Vertex1,Vertex2,radius);
		}

		public override void DrawForShadow()
		{
			Cylinder(Vertex1,Vertex2,radius);
		}

		public override void DrawForSelection(Color indexMappedColor)
		{
			OpenGL.gl.Color3ub(indexMappedColor.R,indexMappedColor.G,indexMappedColor.B);
			Cylinder(Vertex1,Vertex2,radius);
		}

		/// <summary>
		/// A GLU cylinder from p1 to p2: its z axis is turned onto p2 - p1 about z × (p2 - p1).
		/// </summary>
		internal static void Cylinder(float[] p1,float[] p2,float radius)
		{
			float[] d = Geometry.Vector.Subtract(p2,p1);
			float length = Geometry.Vector.Length(d);
			if (length == 0)
				return;
			float angle = Geometry.MU.radToDeg((float)Math.Acos(d[2]/length));
			OpenGL.gl.PushMatrix();
			OpenGL.gl.Translatef(p1[0],p1[1],p1[2]);
			if (d[0] == 0 && d[1] == 0)
				OpenGL.gl.Rotatef(angle,1,0,0);
			else
				OpenGL.gl.Rotatef(angle,-d[1],d[0],0);
			OpenGL.glu.Cylinder(OpenGLControl.quadric,radius,radius,length,12,1);
			OpenGL.gl.PopMatrix();
		}
	}
}
