using System;

namespace openglFramework
{
	/// <summary>The binding addressed as a class: OpenGL.GL_X constants and OpenGL.gl/OpenGL.glu calls.</summary>
	public class OpenGL : global::OpenGL.gl
	{
		public class gl : global::OpenGL.gl { }
		public class glu : global::OpenGL.glu { }
	}

	/// <summary>The GL constants under the Gl.GL_X spelling.</summary>
	public class Gl : global::OpenGL.gl { }
}
