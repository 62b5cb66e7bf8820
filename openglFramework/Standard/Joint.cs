using System;
using System.Drawing;

namespace openglFramework.Standard
{
    /// <summary>A point dispay using a sphere.</summary>
	[Serializable]
	public class Joint : Point
	{
        /// <summary>Radius.</summary>
		private float radius;

		public Joint(float x,float y,float z,Color color) : base(x,y,z,color)
		{
			// The sphere radius defaults to 2.5.
			this.radius = 2.5f;
		}

        /// <summary>Create a point.</summary>
        /// <param name="x">x coordinate</param>
        /// <param name="y">y coordinate</param>
        /// <param name="z">z coordinate</param>
        /// <param name="radius">Radius of the displayed sphere</param>
        /// <param name="color">Color.</param>
		public Joint(float x,float y,float z,float radius,Color color) : base(x,y,z,color)
		{
			this.radius = radius;
		}

        /// <summary>Radius of the displayed sphere.</summary>
		public float Radius
		{
			get{
				return this.radius;}
			set{
				this.radius = value;}
		}

		public override void Draw()
		{
			this.SetOpenGLColor();
			// Lighting is turned on so the sphere is shaded.
			OpenGL.gl.Enable(OpenGL.gl.GL_LIGHTING);
			// Push and pop keep the translation from affecting later entities.
			OpenGL.gl.PushMatrix();
			OpenGL.gl.Translatef(vertices[0,0],vertices[0,1],vertices[0,2]);
			// 8 slices and 8 stacks give a coarse sphere.
			OpenGL.glu.Sphere(OpenGLControl.quadric,this.radius,8,8);
			OpenGL.gl.PopMatrix();
		}

		public override void DrawWithoutColor()
		{
			OpenGL.gl.Enable(OpenGL.gl.GL_LIGHTING);
			OpenGL.gl.PushMatrix();
			OpenGL.gl.Translatef(vertices[0,0],vertices[0,1],vertices[0,2]);
			OpenGL.glu.Sphere(OpenGLControl.quadric,this.radius,8,8);
			OpenGL.gl.PopMatrix();
		}

		public override void DrawForShadow()
		{
			// No color or lighting state is set here; whatever the caller set for the shadow pass
			// is used.
			OpenGL.gl.PushMatrix();
			OpenGL.gl.Translatef(vertices[0,0],vertices[0,1],vertices[0,2]);
			OpenGL.glu.Sphere(OpenGLControl.quadric,this.radius,8,8);
			OpenGL.gl.PopMatrix();
		}

		public override void DrawForSelection(Color indexMappedColor)
		{
			// Lighting is not changed here, so the caller controls whether the pick color is
			// shaded.
			OpenGL.gl.Color3ub(indexMappedColor.R,indexMappedColor.G,indexMappedColor.B);
			OpenGL.gl.PushMatrix();
			OpenGL.gl.Translatef(this.vertices[0,0],this.vertices[0,1],this.vertices[0,2]);
			OpenGL.glu.Sphere(OpenGLControl.quadric,this.radius,8,8);
			OpenGL.gl.PopMatrix();
		}

		public override EntityStandard Duplicate()
		{
			// The copy keeps the radius, so it is drawn as the same sphere.
			return new Joint(vertices[0,0],vertices[0,1],vertices[0,2],this.radius,color);
		}
	}
}
