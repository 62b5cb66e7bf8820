using System;

namespace openglFramework.Nurbs
{
	/// <summary>
	/// A piece of a trimming loop in the surface's (x, y) trim coordinates, which span divides
	/// into the 0..1 parameter range.
	/// </summary>
	[Serializable]
	public abstract class TrimEntity
	{
		/// <summary>Segments of the piece in the trimming polyline; 1 unless given.</summary>
		protected int subdivisions;

		public TrimEntity()
		{
			subdivisions = 1;
		}

		public TrimEntity(int nSegments)
		{
			subdivisions = nSegments;
		}

		/// <summary>
		/// Nodes the piece adds to the polyline: its start and inner points, as the next piece
		/// starts at its end.
		/// </summary>
		public int GetNodesCount()
		{
			return subdivisions;
		}

		public abstract void GetNodes(ref int index, ref float[,] nodes, float uSpan, float vSpan);

		/// <summary>The piece in model space, on the surface s.</summary>
		public abstract Iges.Entity GetGeometricIgesEntity(Surface s, float uSpan, float vSpan);

		/// <summary>The piece in the surface's parameter space.</summary>
		public abstract Iges.Entity GetParametricIgesEntity(float uSpan, float vSpan);
	}
}
