using System.Drawing;
using System.IO;

namespace openglFramework.Iges
{
	/// <summary>
	/// Iges Ruled Surface Entity. Type 118, form 1 (rulings join points of equal parameter):
	/// the two curves, the direction flag (0 joins first to first and last to last, 1 first to
	/// last) and the developable flag (0: possibly not developable).
	/// </summary>
	public class RuledSurface : Entity
	{
		private int curve1ID, curve2ID, dirFlag;

		public RuledSurface(int curve1ID, int curve2ID, int dirFlag, Color color) : base(color)
		{
			this.curve1ID = curve1ID;
			this.curve2ID = curve2ID;
			this.dirFlag = dirFlag;
			entityTypeNumber = 118;
			entityLabel = "RuledSur";
			formNumber = 1;
		}

		public override void CreateChildren(ref int index)
		{
			Entity c = new IgesColor(color);
			c.AssignID(ref index);
			children.Add(c);
		}

		public override void BuildParameterString()
		{
			base.BuildParameterString();
			AddIntegerParameter(curve1ID);
			AddIntegerParameter(curve2ID);
			AddIntegerParameter(dirFlag);
			AddIntegerParameter(0, ';');
		}

		public override void WriteDataEntry(TextWriter tw, ref int lineCount)
		{
			WriteFormattedDataEntry(tw, parameterLineIndex, 0, 0, 0, 0, 0, 0, lineCount, 0, -GetChildren(0).EntityID, 0);
			lineCount += 2;
		}
	}
}
