using System;
using System.Drawing;
using OpenGL;

namespace CustomOpenGL
{
	/// <summary>
	/// A linear member drawn as a cylinder from its i node (row 0 of vertices) to its j node (row 1)
	/// </summary>
	[Serializable()]
	public class Bar : CustomEntity
	{
		private float radius;

		/// <summary>
		/// The shaded colour, kept apart from Color (used by the wireframe), as in Joint and Quad.
		/// </summary>
		public Color defaultColor;

		/// <summary>
		/// An empty bar at the origin with no radius, which only holds a place in the entity list.
		/// </summary>
		public Bar() : base()
		{
			vertices = new float[2, 3];
			vertices2D = new float[2, 2];
		}

		public Bar(float[] iNode, float[] jNode, float radius, Color color) : base(color)
		{
			vertices = new float[2, 3];
			vertices2D = new float[2, 2];
			for (int k = 0; k < 3; k++)
			{
				vertices[0, k] = iNode[k];
				vertices[1, k] = jNode[k];
			}
			this.radius = radius;
			defaultColor = color;
		}

		public override void Draw()
		{
			// As Joint: dark violet when selected, else the default colour, both at half alpha.
			if (selected)
				gl.Color4ub(Color.DarkViolet.R, Color.DarkViolet.G, Color.DarkViolet.B, 127);
			else
				gl.Color4ub(defaultColor.R, defaultColor.G, defaultColor.B, 127);
			gl.Enable(gl.LIGHTING);
			Cylinder();
		}

		public override void DrawWireframe()
		{
			SetOpenGLColor();
			gl.Disable(gl.LIGHTING);
			gl.Begin(gl.LINES);
			gl.Vertex3f(vertices[0, 0], vertices[0, 1], vertices[0, 2]);
			gl.Vertex3f(vertices[1, 0], vertices[1, 1], vertices[1, 2]);
			gl.End();
		}

		public override void DrawForShadow()
		{
			Cylinder();
		}

		public override void DrawForSelection(Color indexMappedColor)
		{
			gl.Color3ub(indexMappedColor.R, indexMappedColor.G, indexMappedColor.B);
			Cylinder();
		}

		public override openglFramework.Standard.EntityStandard Duplicate()
		{
			Bar copy = new Bar(new float[] { vertices[0, 0], vertices[0, 1], vertices[0, 2] }, new float[] { vertices[1, 0], vertices[1, 1], vertices[1, 2] }, radius, color);
			copy.defaultColor = defaultColor;
			return copy;
		}

		/// <summary>
		/// GLU builds a cylinder along +Z from the origin; it is moved to the i node and turned about
		/// Z × (j - i) onto the member. A vertical member is turned about X (by 0 or 180 degrees).
		/// </summary>
		private void Cylinder()
		{
			float dx = vertices[1, 0] - vertices[0, 0];
			float dy = vertices[1, 1] - vertices[0, 1];
			float dz = vertices[1, 2] - vertices[0, 2];
			float angle = (float)(Math.Atan2(Math.Sqrt(dx * dx + dy * dy), dz) * 180.0 / Math.PI);
			gl.PushMatrix();
			gl.Translatef(vertices[0, 0], vertices[0, 1], vertices[0, 2]);
			if (dx == 0 && dy == 0)
				gl.Rotatef(angle, 1, 0, 0);
			else
				gl.Rotatef(angle, -dy, dx, 0);
			glu.Cylinder(OpenGLControl.quadric, radius, radius, (float)Math.Sqrt(dx * dx + dy * dy + dz * dz), 8, 1);
			gl.PopMatrix();
		}
	}
}
