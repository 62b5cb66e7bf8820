using System;
using System.Drawing;
using OpenGL;

namespace openglFramework.Standard
{
	/// <summary>
	/// A triangle painted with a texture from the assembly's resources (e.g. "Textures.side.tif").
	/// The texture is loaded when the viewer loads its textures, with a context current.
	/// </summary>
	[Serializable]
	public class TriangleWithTexture : Triangle
	{
		[NonSerialized] protected Texture texture;
		protected float[,] textureCoords = new float[3, 2];

		public TriangleWithTexture(float p1x, float p1y, float p1z, float p2x, float p2y, float p2z,
			float p3x, float p3y, float p3z, Color color, string textureName) :
			base(p1x, p1y, p1z, p2x, p2y, p2z, p3x, p3y, p3z, color)
		{
			texture = new Texture(textureName, Texture.sourceType.Resources);
		}

		/// <summary>(s, t) of each vertex.</summary>
		public void SetTextureCoords(float[] t1, float[] t2, float[] t3)
		{
			textureCoords = new float[,] {{t1[0], t1[1]}, {t2[0], t2[1]}, {t3[0], t3[1]}};
		}

		public override void LoadTexture(uint[] textureNames)
		{
			texture.Load();
		}

		public override void DrawWithoutColor()
		{
			gl.Enable(gl.GL_LIGHTING);
			gl.Enable(gl.GL_TEXTURE_2D);
			gl.BindTexture(gl.GL_TEXTURE_2D, texture.Name);
			gl.Begin(gl.GL_TRIANGLES);
			gl.Normal3fv(normal);
			for (int i = 0; i < 3; i++)
			{
				gl.TexCoord2f(textureCoords[i, 0], textureCoords[i, 1]);
				gl.Vertex3f(vertices[i, 0], vertices[i, 1], vertices[i, 2]);
			}
			gl.End();
			gl.Disable(gl.GL_TEXTURE_2D);
		}
	}
}
