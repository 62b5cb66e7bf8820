/*
 * Exports a Geometry.Transformation as an IGES type 124 entity whose parameter record is a 3 by 4
 * matrix written row by row, each row being three rotation entries followed by that row's
 * translation component.
 */
using System.IO;

namespace openglFramework.Iges
{
	/// <summary>
	/// Summary description for Transformation.
	/// </summary>
	public class Transformation : Entity
	{
		private openglFramework.Geometry.Transformation t;

		public Transformation(openglFramework.Geometry.Transformation t)
		{
			this.t = t;
			this.entityTypeNumber = 124;
			this.entityLabel = "Transfor";
		}

		public override void BuildParameterString()
		{
			base.BuildParameterString();

			// The order is fixed: R11, R12, R13, T1, then the second row, then the third, with the
			// semicolon closing the record after T3.
			this.AddFloatingPointParameter(t.Rot[0,0],',');
			this.AddFloatingPointParameter(t.Rot[0,1],',');
			this.AddFloatingPointParameter(t.Rot[0,2],',');
			this.AddFloatingPointParameter(t.Transl[0],',');
			this.AddFloatingPointParameter(t.Rot[1,0],',');
			this.AddFloatingPointParameter(t.Rot[1,1],',');
			this.AddFloatingPointParameter(t.Rot[1,2],',');
			this.AddFloatingPointParameter(t.Transl[1],',');
			this.AddFloatingPointParameter(t.Rot[2,0],',');
			this.AddFloatingPointParameter(t.Rot[2,1],',');
			this.AddFloatingPointParameter(t.Rot[2,2],',');
			this.AddFloatingPointParameter(t.Transl[2],';');
		}

		public override void WriteDataEntry(TextWriter tw, ref int lineCount)
		{
			// No color child is created for this entity, so the color field stays zero.
			this.WriteFormattedDataEntry(tw, this.parameterLineIndex,0,0,0,0,0,0,lineCount,0,0,0);
			lineCount = lineCount+2;
		}
	}
}
