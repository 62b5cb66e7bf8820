using System;

namespace openglFramework.Standard
{
	/// <summary>
	/// Material given to a MeshSmooth: diffuse red, green and blue from 0 to 1, and an optional
	/// texture.
	/// </summary>
	public class MeshSmoothMaterial
	{
		public float[] diffuse = new float[] {0.8f, 0.8f, 0.8f};
		public Texture texture;
	}
}
