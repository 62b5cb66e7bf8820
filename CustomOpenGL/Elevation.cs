/*
 * Outlines a vertical rectangle that stands between two plan points and spans from a bottom height
 * to a top height, drawn as a translucent line loop. The constructor packs both points and both
 * heights into one six-slot row of vertices. Each draw method unpacks that row into the same four
 * corners and differs only in line width.
 */
using System;
using OpenGL;
using System.Drawing;
using openglFramework;
using openglFramework.Geometry;

namespace CustomOpenGL
{
	/// <summary>
	/// Summary description for Elevation.
	/// </summary>
	[Serializable]
    internal class elevation : CustomEntity
	{
		#region Variable Declarations
		protected float []normal;
        #endregion

        #region Constructors
        public elevation(float[] min, float[] max, float[] elevx, float[] elevy, Color color) : base(color)
		{
            // One row of six slots: 0 is the first y, 1 the first x, 2 the bottom height, 3 the
            // second x, 4 the top height and 5 the second y. The draw methods rely on this order.
            vertices = new float[1, 6];
            vertices2D = new float[1, 6];

            //start at the bottom
            vertices[0, 0] = elevy[0];
            vertices[0, 1] = elevx[0];
            vertices[0, 2] = min[2];

            //to top
            vertices[0, 3] = elevx[1];
            vertices[0, 4] = max[2];
            vertices[0, 5] = elevy[1];
		}
		#endregion

		#region Basic Drawing Methods
		public override void Draw()
		{
			// Alpha is fixed at 180 of 255, whatever alpha the entity color carries.
			gl.Color4ub(color.R, color.G, color.B, 180);
			gl.LineWidth(7.0f);

			gl.PushMatrix();
                gl.Begin(gl.GL_LINE_LOOP);
                // Drawn y is the negated stored y, and each corner shifts by 0.03. Example: elevx
                // {1,4}, elevy {2,5} and heights 0 and 10 give (0.97,-1.97,-0.03),
                // (4.03,-4.97,-0.03), (4.03,-4.97,10.03) and (0.97,-1.97,10.03).
                gl.Vertex3f(vertices[0, 1] - 0.03f, -vertices[0, 0] + 0.03f, vertices[0, 2] - 0.03f);
                gl.Vertex3f(vertices[0, 3] + 0.03f, -vertices[0, 5] + 0.03f, vertices[0, 2] - 0.03f);

                gl.Vertex3f(vertices[0, 3] + 0.03f, -vertices[0, 5] + 0.03f, vertices[0, 4] + 0.03f);
                gl.Vertex3f(vertices[0, 1] - 0.03f, -vertices[0, 0] + 0.03f, vertices[0, 4] + 0.03f);

				gl.End();
			gl.PopMatrix();

			// Resets the width so that later lines are not drawn 7 wide.
			gl.LineWidth(1.0f);
		}

		public override void DrawEdges()
		{
			gl.Color4ub(color.R, color.G, color.B, 180);
			gl.LineWidth(3.0f);

			gl.PushMatrix();
                gl.Begin(gl.GL_LINE_LOOP);
                gl.Vertex3f(vertices[0, 1] - 0.03f, -vertices[0, 0] + 0.03f, vertices[0, 2] - 0.03f);
                gl.Vertex3f(vertices[0, 3] + 0.03f, -vertices[0, 5] + 0.03f, vertices[0, 2] - 0.03f);

                gl.Vertex3f(vertices[0, 3] + 0.03f, -vertices[0, 5] + 0.03f, vertices[0, 4] + 0.03f);
                gl.Vertex3f(vertices[0, 1] - 0.03f, -vertices[0, 0] + 0.03f, vertices[0, 4] + 0.03f);

				gl.End();
			gl.PopMatrix();

			gl.LineWidth(1.0f);
		}

		public override void DrawWireframe()
		{
			gl.Color4ub(color.R, color.G, color.B, 180);
			gl.LineWidth(3.0f);

			gl.PushMatrix();
                gl.Begin(gl.GL_LINE_LOOP);
                gl.Vertex3f(vertices[0, 1] - 0.03f, -vertices[0, 0] + 0.03f, vertices[0, 2] - 0.03f);
                gl.Vertex3f(vertices[0, 3] + 0.03f, -vertices[0, 5] + 0.03f, vertices[0, 2] - 0.03f);

                gl.Vertex3f(vertices[0, 3] + 0.03f, -vertices[0, 5] + 0.03f, vertices[0, 4] + 0.03f);
                gl.Vertex3f(vertices[0, 1] - 0.03f, -vertices[0, 0] + 0.03f, vertices[0, 4] + 0.03f);

				gl.End();
			gl.PopMatrix();

			gl.LineWidth(1.0f);
		}
		#endregion

		#region Writing
		/// <summary>
		/// Draws nothing, so the shadow pass leaves no trace of this outline.
		/// </summary>
		public override void DrawForShadow(){}
		#endregion

        #region Not Used
        public override void FlipNormal(){ }
        #endregion
    }
}
