using System.Drawing;
using System.IO;

namespace openglFramework.Iges
{
	/// <summary>
	/// Iges Line Entity. Type 110: start point, end point.
	/// </summary>
	public class Line : Entity
	{
		private float x1, y1, z1, x2, y2, z2;

		/// <summary>
		/// With a status number only, as for the edges of a ruled surface, there is no color child.
		/// </summary>
		public Line(float x1, float y1, float z1, float x2, float y2, float z2, string statusNumber) : base(statusNumber)
		{
			SetPoints(x1, y1, z1, x2, y2, z2);
		}

		public Line(float x1, float y1, float z1, float x2, float y2, float z2, Color color) : base(color)
		{
			SetPoints(x1, y1, z1, x2, y2, z2);
		}

		private void SetPoints(float x1, float y1, float z1, float x2, float y2, float z2)
		{
			this.x1 = x1; this.y1 = y1; this.z1 = z1;
			this.x2 = x2; this.y2 = y2; this.z2 = z2;
			entityTypeNumber = 110;
			entityLabel = "Line";
		}

		public override void CreateChildren(ref int index)
		{
			if (children != null)
			{
				Entity c = new IgesColor(color);
				c.AssignID(ref index);
				children.Add(c);
			}
		}

		public override void BuildParameterString()
		{
			base.BuildParameterString();
			AddFloatingPointParameter(x1);
			AddFloatingPointParameter(y1);
			AddFloatingPointParameter(z1);
			AddFloatingPointParameter(x2);
			AddFloatingPointParameter(y2);
			AddFloatingPointParameter(z2, ';');
		}

		public override void WriteDataEntry(TextWriter tw, ref int lineCount)
		{
			int colorPointer = children == null ? 0 : -GetChildren(0).EntityID;
			WriteFormattedDataEntry(tw, parameterLineIndex, 0, 0, 0, 0, 0, 0, lineCount, 0, colorPointer, 0);
			lineCount += 2;
		}
	}
}
