/*
 * Holds the colour and the vertex arrays shared by entities derived from it, gives empty default
 * drawing calls for subclasses to override, and widens a caller's bounding box from the vertices,
 * read as one row per point with x, y and z in columns 0 to 2.
 */
using System;
using System.Drawing;
using OpenGL;

namespace openglFramework.Standard
{
	/// <summary>Base of every drawable entity: colour, vertices and the drawing calls the viewer makes.</summary>
	[Serializable]
	public abstract class Entity
	{
		protected Color color;
		protected float[,] vertices, vertices2D;

		public Entity()
		{
			color = Color.Black;
		}
		public Entity(Color color)
		{
			this.color = color;
		}

		public Color Color
		{
			get { return color; }
			set { color = value; }
		}

		[System.ComponentModel.Browsable(false)]
		public float[,] Vertices
		{
			// Returns the array itself, so writing into it changes the entity's vertices.
			get { return vertices; }
		}

		public virtual void SetOpenGLColor()
		{
			gl.Color4ub(color.R, color.G, color.B, color.A);
		}

		/// <summary>
		/// An entity that doesn't override one of these draws nothing for that call.
		/// </summary>
		public virtual void Draw() { }
		public virtual void DrawWithoutColor() { }
		public virtual void DrawEdges() { }
		public virtual void DrawWireframe() { }
		public virtual void DrawNormals() { }
		public virtual void DrawNodes() { }
		public virtual void DrawControlLines() { }
		public virtual void DrawControlPoints() { }
		public virtual void UpdateDisplayLists() { }
		public virtual void LoadTexture(uint[] textureNames) { }

		/// <summary>Widens the box passed in by the entity's vertices.</summary>
		public virtual void BoundingBox(ref float xMin, ref float yMin, ref float zMin, ref float xMax, ref float yMax, ref float zMax)
		{
			// No vertices, or fewer than three columns, leave the box unchanged; a vertex at x =
			// -2 against a box from 0 to 10 gives xMin = -2.
			for (int i = 0; vertices != null && vertices.GetLength(1) >= 3 && i < vertices.GetLength(0); i++)
			{
				if (vertices[i, 0] < xMin) xMin = vertices[i, 0];
				if (vertices[i, 0] > xMax) xMax = vertices[i, 0];
				if (vertices[i, 1] < yMin) yMin = vertices[i, 1];
				if (vertices[i, 1] > yMax) yMax = vertices[i, 1];
				if (vertices[i, 2] < zMin) zMin = vertices[i, 2];
				if (vertices[i, 2] > zMax) zMax = vertices[i, 2];
			}
		}
	}
}
