using System.IO;

namespace openglFramework.Iges
{
	/// <summary>
	/// Iges Copious Data Entity. Type 106, form 12: a 3D polyline, "2,n" and n points x, y, z.
	/// </summary>
	public class CopiousDataEntity3D : Entity
	{
		private float[,] points;

		public CopiousDataEntity3D(float[,] points)
		{
			this.points = points;
			entityTypeNumber = 106;
			entityLabel = "Polyline";
			formNumber = 12;
		}

		public override void BuildParameterString()
		{
			base.BuildParameterString();
			int n = points.GetLength(0);
			AddIntegerParameter(2);
			AddIntegerParameter(n);
			for (int i = 0; i < n; i++)
			{
				AddFloatingPointParameter(points[i, 0]);
				AddFloatingPointParameter(points[i, 1]);
				AddFloatingPointParameter(points[i, 2], i == n - 1 ? ';' : ',');
			}
		}

		public override void WriteDataEntry(TextWriter tw, ref int lineCount)
		{
			WriteFormattedDataEntry(tw, parameterLineIndex, 0, 0, 0, 0, 0, 0, lineCount, 0, 0, 0);
			lineCount += 2;
		}
	}

	/// <summary>
	/// Iges Copious Data Entity. Type 106, form 11: a polyline in a plane, "1,n,0." (the plane
	/// z = 0) and n points x, y; used for curves in a surface's parameter space (status: physically
	/// dependent, 2D parametric).
	/// </summary>
	public class CopiousDataEntity2D : Entity
	{
		private float[,] points;

		public CopiousDataEntity2D(float[,] points) : base("00010500")
		{
			this.points = points;
			entityTypeNumber = 106;
			entityLabel = "Polyline";
			formNumber = 11;
		}

		public override void BuildParameterString()
		{
			base.BuildParameterString();
			int n = points.GetLength(0);
			AddIntegerParameter(1);
			AddIntegerParameter(n);
			AddFloatingPointParameter(0f);
			for (int i = 0; i < n; i++)
			{
				AddFloatingPointParameter(points[i, 0]);
				AddFloatingPointParameter(points[i, 1], i == n - 1 ? ';' : ',');
			}
		}

		public override void WriteDataEntry(TextWriter tw, ref int lineCount)
		{
			WriteFormattedDataEntry(tw, parameterLineIndex, 0, 0, 0, 0, 0, 0, lineCount, 0, 0, 0);
			lineCount += 2;
		}
	}
}
