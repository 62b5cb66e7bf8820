/*
 * Represents one colour as an IGES colour definition entity whose parameters are red, green and
 * blue as percentages.
 */
using System.IO;
using System.Drawing;

namespace openglFramework.Iges
{
	public class IgesColor : Entity
	{
		public IgesColor (Color color) : base(color)
		{
			// Color definition
			entityTypeNumber = 314;
			entityLabel = "Color";

			// Color
			statusNumber = "00000200";
		}

		public override void BuildParameterString ()
		{
			base.BuildParameterString();

			// Scales each 0..255 channel to 0..100, so 128 becomes about 50.2.
			float r = 100.0f * color.R / 255.0f;
			float g = 100.0f * color.G / 255.0f;
			float b = 100.0f * color.B / 255.0f;

			AddFloatingPointParameter(r, ',');
			AddFloatingPointParameter(g, ',');
			AddFloatingPointParameter(b, ';');
		}

		public override void WriteDataEntry (TextWriter tw, ref int lineCount)
		{
			WriteFormattedDataEntry (tw, parameterLineIndex, 0, 0, 0, 0, 0, 0, lineCount, 0, 0, 0);
			lineCount+=2; 
		}
	}
}
