using System;
using System.Drawing;

namespace openglFramework.Standard
{
	/// <summary>
	/// A part of the crank mechanism of Draw.Animation: the crank turns about the z axis at the
	/// origin and the piston slides along the x axis. Each redraw shows the mechanism at the
	/// crank angle of that moment.
	/// </summary>
	[Serializable]
	public abstract class CrankPart : EntityStandard
	{
		/// <summary>Crank radius and connecting rod length: the piston pin runs from x = -220 to -120.</summary>
		protected const float crankRadius = 50, rodLength = 170;

		/// <summary>The box the part moves in, for the model extents.</summary>
		protected CrankPart(float[] min, float[] max, Color color) : base(color)
		{
			vertices = new float[,] {{min[0], min[1], min[2]}, {max[0], max[1], max[2]}};
			vertices2D = new float[2, 2];
		}

		/// <summary>Crank angle in degrees: 50 degrees a second.</summary>
		public static float Angle
		{
			get { return (Environment.TickCount / 20) % 360; }
		}

		protected static float[] CrankPin()
		{
			float a = Geometry.MU.degToRad(Angle);
			return new float[] {crankRadius * (float)Math.Cos(a), crankRadius * (float)Math.Sin(a), 0};
		}

		protected static float[] PistonPin()
		{
			float[] c = CrankPin();
			return new float[] {c[0] - (float)Math.Sqrt(rodLength * rodLength - c[1] * c[1]), 0, 0};
		}

		protected abstract void Shape();

		public override void Draw()
		{
			SetOpenGLColor();
			OpenGL.gl.Enable(OpenGL.GL_LIGHTING);
			Shape();
		}

		public override void DrawWireframe()
		{
			SetOpenGLColor();
			OpenGL.gl.Disable(OpenGL.GL_LIGHTING);
			Shape();
		}

		public override void DrawForSelection(Color indexMappedColor)
		{
			OpenGL.gl.Color3ub(indexMappedColor.R, indexMappedColor.G, indexMappedColor.B);
			Shape();
		}
	}

	/// <summary>The crankshaft: main journal, web and crank pin.</summary>
	[Serializable]
	public class CrancShaft : CrankPart
	{
		public CrancShaft() : base(new float[] {-50, -50, -20}, new float[] {50, 50, 5}, Color.SteelBlue)
		{
		}

		protected override void Shape()
		{
			float[] c = CrankPin();
			Bar.Cylinder(new float[] {0, 0, -20}, new float[] {0, 0, -5}, 10);
			Bar.Cylinder(new float[] {0, 0, -5}, new float[] {c[0], c[1], -5}, 8);
			Bar.Cylinder(new float[] {c[0], c[1], -5}, new float[] {c[0], c[1], 5}, 6);
		}
	}

	/// <summary>The connecting rod from the crank pin to the piston pin.</summary>
	[Serializable]
	public class ConnectingRod : CrankPart
	{
		public ConnectingRod() : base(new float[] {-220, -50, 0}, new float[] {50, 50, 0}, Color.Orange)
		{
		}

		protected override void Shape()
		{
			Bar.Cylinder(CrankPin(), PistonPin(), 4);
		}
	}

	/// <summary>The piston on its axis, with its pin.</summary>
	[Serializable]
	public class PistonAxis : CrankPart
	{
		public PistonAxis() : base(new float[] {-235, -15, -15}, new float[] {-105, 15, 15}, Color.Gray)
		{
		}

		protected override void Shape()
		{
			float[] p = PistonPin();
			Bar.Cylinder(new float[] {p[0] - 15, 0, 0}, new float[] {p[0] + 15, 0, 0}, 15);
			Bar.Cylinder(new float[] {p[0], 0, -15}, new float[] {p[0], 0, 15}, 3);
		}
	}
}
