using System.Drawing;

namespace openglFramework.Iges
{
	/// <summary>
	/// A full circle: a type 100 arc whose start and end points coincide.
	/// </summary>
	public class Circle : Arc
	{
		public Circle(float xCenter, float yCenter, float zCenter, float radius, Geometry.Transformation t, Color color) :
			base(xCenter, yCenter, zCenter, radius, 0, 360, t, color)
		{
		}
	}
}
