/*
 * Provides a mutable 3D vector with in-place normalisation and a cross product, plus static
 * helpers that treat float[] and double[] arrays as x, y, z triples. The array helpers read only
 * indices 0 to 2 and return new arrays, except the Normalize overloads, which divide the passed
 * array in place. Normal chains Subtract, Cross and Normalize to get a plane's unit normal.
 */
using System;

namespace openglFramework.Geometry
{
	/// <summary>A 3D vector, and vector helpers on float[] and double[] triples.</summary>
	[Serializable]
	public class Vector
	{
		public float x, y, z;

		public Vector(float x, float y, float z)
		{
			this.x = x; this.y = y; this.z = z;
		}

		/// <summary>A zero vector stays zero.</summary>
		public void Normalize()
		{
			float len = (float)Math.Sqrt(x * x + y * y + z * z);
			if (len > 0) { x /= len; y /= len; z /= len; }
		}

		public static Vector Cross(Vector a, Vector b)
		{
			// Right-handed: Cross((1,0,0), (0,1,0)) gives (0,0,1).
			return new Vector(a.y * b.z - a.z * b.y, a.z * b.x - a.x * b.z, a.x * b.y - a.y * b.x);
		}

		public static float[] Add(float[] a, float[] b) { return new float[] { a[0] + b[0], a[1] + b[1], a[2] + b[2] }; }
		public static float[] Subtract(float[] a, float[] b) { return new float[] { a[0] - b[0], a[1] - b[1], a[2] - b[2] }; }
		public static float[] Multiply(float k, float[] a) { return new float[] { k * a[0], k * a[1], k * a[2] }; }
		public static float Dot(float[] a, float[] b) { return a[0] * b[0] + a[1] * b[1] + a[2] * b[2]; }
		public static float Norm2(float[] a) { return Dot(a, a); }
		public static float Norm(float[] a) { return (float)Math.Sqrt(Dot(a, a)); }
		public static float Length(float[] a) { return Norm(a); }

		public static float[] Cross(float[] a, float[] b)
		{
			return new float[] { a[1] * b[2] - a[2] * b[1], a[2] * b[0] - a[0] * b[2], a[0] * b[1] - a[1] * b[0] };
		}

		/// <summary>Unit normal of the plane through p1, p2, p3 (counter-clockwise seen from its side).</summary>
		public static float[] Normal(float[] p1, float[] p2, float[] p3)
		{
			// With p1=(0,0,0), p2=(1,0,0) and p3=(0,1,0) the edges are (1,0,0) and (0,1,0), so n =
			// (0,0,1); collinear points give a zero cross product, which Normalize leaves as
			// (0,0,0).
			float[] n = Cross(Subtract(p2, p1), Subtract(p3, p1));
			Normalize(ref n);
			return n;
		}

		/// <summary>
		/// The array is divided in place and never replaced, so every holder of the same array sees
		/// the unit vector.
		/// </summary>
		public static void Normalize(ref float[] a)
		{
			float len = Norm(a);
			if (len > 0) { a[0] /= len; a[1] /= len; a[2] /= len; }
		}

		public static double[] Subtract(double[] a, double[] b) { return new double[] { a[0] - b[0], a[1] - b[1], a[2] - b[2] }; }

		public static double[] Cross(double[] a, double[] b)
		{
			return new double[] { a[1] * b[2] - a[2] * b[1], a[2] * b[0] - a[0] * b[2], a[0] * b[1] - a[1] * b[0] };
		}

		public static void Normalize(ref double[] a)
		{
			double len = Math.Sqrt(a[0] * a[0] + a[1] * a[1] + a[2] * a[2]);
			if (len > 0) { a[0] /= len; a[1] /= len; a[2] /= len; }
		}
	}

	/// <summary>Math utilities.</summary>
	public class MU
	{
		public static float degToRad(float deg) { return deg * (float)Math.PI / 180f; }
		public static float radToDeg(float rad) { return rad * 180f / (float)Math.PI; }

		/// <summary>
		/// Clamps value into [low, high] in place; if low exceeds high, a value below low ends at
		/// low and any other value ends at high.
		/// </summary>
		public static void limitRange(float low, ref float value, float high)
		{
			if (value < low) value = low;
			else if (value > high) value = high;
		}
	}
}
