namespace CustomOpenGL
{
	/// <summary>
	/// OpenGL and GLU constant values used by the entities
	/// </summary>
	internal static class GlConstants
	{
		/// <summary>
		/// These must equal the values in the OpenGL and GLU headers, because entities pass them
		/// unchanged to gl and glu calls.
		/// </summary>
		public const int GL_LINES = 1;
		public const int GL_LINE_LOOP = 2;
		public const int GL_TRIANGLES = 4;
		public const int GL_POLYGON = 9;

		public const int GL_SRC_ALPHA = 770;
		public const int GL_ONE_MINUS_SRC_ALPHA = 771;

		public const int GL_LIGHTING = 2896;
		public const int GL_DEPTH_TEST = 2929;
		public const int GL_BLEND = 3042;

		public const int GLU_LINE = 100011;
		public const int GLU_FILL = 100012;
	}
}
