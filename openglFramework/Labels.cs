using System;
using OpenGL;

namespace openglFramework.Labels
{
	/// <summary>A text drawn on screen at the projection of a 3D point.</summary>
	public class TextOnly
	{
		protected float x, y, z, x2D, y2D;
		protected string text;

		protected TextOnly(float x, float y, float z, string text)
		{
			this.x = x; this.y = y; this.z = z; this.text = text;
		}

		/// <summary>Window coordinates of a point under the current modelview, projection and viewport.</summary>
		public static void Project(float x, float y, float z, out float x2D, out float y2D, out float z2D)
		{
			double[] model = new double[16], proj = new double[16];
			int[] view = new int[4];
			gl.GetDoublev(gl.MODELVIEW_MATRIX, model);
			gl.GetDoublev(gl.PROJECTION_MATRIX, proj);
			gl.GetIntegerv(gl.VIEWPORT, view);
			double wx, wy, wz;
			glu.Project(x, y, z, model, proj, view, out wx, out wy, out wz);
			x2D = (float)wx; y2D = (float)wy; z2D = (float)wz;
		}

		/// <summary>Called with the scene's 3D matrices set.</summary>
		internal void Project()
		{
			float z2D;
			Project(x, y, z, out x2D, out y2D, out z2D);
		}

		/// <summary>Called with the window-pixel projection set.</summary>
		internal virtual void Draw(OpenGLControl control)
		{
			control.DrawText((int)x2D, (int)y2D, text);
		}
	}

	/// <summary>A text at the end of a leader drawn up and right from the projected point.</summary>
	public class LeaderAndText : TextOnly
	{
		private int leaderLength;

		public LeaderAndText(float x, float y, float z, string text, int leaderLength) : base(x, y, z, text)
		{
			this.leaderLength = leaderLength;
		}

		internal override void Draw(OpenGLControl control)
		{
			gl.Begin(gl.LINES);
			gl.Vertex3f(x2D, y2D, control.zLabels);
			gl.Vertex3f(x2D + leaderLength, y2D + leaderLength, control.zLabels);
			gl.End();
			control.DrawText((int)x2D + leaderLength + 2, (int)y2D + leaderLength, text);
		}
	}
}
