using System;
using System.Drawing;

namespace openglFramework.Nurbs
{
	/// <summary>A full circle: a NURBS arc of 360 degrees starting on xAxis.</summary>
	[Serializable]
	public class Circle : Arc
	{
		public Circle(float[] center, float[] xAxis, float[] yAxis, float radius, Color color) :
			base(center, xAxis, yAxis, radius, 0, 360, color)
		{
		}
	}
}
