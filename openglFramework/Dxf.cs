/*
 * Writes and reads a minimal ASCII DXF entity stream, in which each entity is a run of line pairs:
 * a group code line followed by its value line. The writers are meant to be called as WriteHeader,
 * then any number of entity writers, then WriteFooter, all on the same TextWriter. Every written
 * entity goes to the layer given to the constructor and gets a colour number from BestMatch. Each
 * reader is entered just after its entity name line, consumes code/value pairs up to the next 0
 * code, and appends one openglFramework.Standard shape to the supplied list. The colour table
 * built by the constructor is shared by BestMatch for writing and GetStandardColor for reading, so
 * both directions map colours through the same palette.
 */
using System;
using System.IO;
using System.Globalization;
using System.Drawing;
using openglFramework.Standard;

namespace openglFramework
{
	/// <summary>
	/// Keeps no stream state between calls; only the layer name and colour table, both fixed at
	/// construction, are stored.
	/// </summary>
	public class Dxf
	{
		/// <summary>
		/// Written under group code 8 for every entity; the readers skip code 8, so a read entity
		/// does not carry its layer.
		/// </summary>
		string defaultLayer;
		/// <summary>
		/// Indexed by colour number; the constructor assigns every slot from 1 to 255 and leaves
		/// entry 0 at default(Color), which BestMatch skips.
		/// </summary>
		Color[] AutocadColorTable;

		public Dxf (string defaultLayer)
		{
			this.defaultLayer = defaultLayer;

			//Generate AutoCAD color table.
			AutocadColorTable = new Color[256];

			// Numbers 1 to 9 are set directly; 7 is white, the colour the readers fall back to
			// when an entity has no code 62.
			AutocadColorTable[1] = Color.FromArgb(255, 0, 0);
			AutocadColorTable[2] = Color.FromArgb(255, 255, 0);
			AutocadColorTable[3] = Color.FromArgb(0, 255, 0);
			AutocadColorTable[4] = Color.FromArgb(0, 255, 255);
			AutocadColorTable[5] = Color.FromArgb(0, 0, 255);
			AutocadColorTable[6] = Color.FromArgb(255, 0, 255);
			AutocadColorTable[7] = Color.FromArgb(255, 255, 255);
			AutocadColorTable[8] = Color.FromArgb(128, 128, 128);
			AutocadColorTable[9] = Color.FromArgb(192, 192, 192);
			// From 10 to 240 every tenth entry is a full-strength hue, going from red (10) through
			// yellow (50), green (90), cyan (130), blue (170) and magenta (210) toward red again;
			// the loops below derive the other nine slots of each block from these.
			AutocadColorTable[10] = Color.FromArgb(255, 0, 0);
			AutocadColorTable[20] = Color.FromArgb(255, 63, 0);
			AutocadColorTable[30] = Color.FromArgb(255, 127, 0);
			AutocadColorTable[40] = Color.FromArgb(255, 191, 0);
			AutocadColorTable[50] = Color.FromArgb(255, 255, 0);
			AutocadColorTable[60] = Color.FromArgb(191, 255, 0);
			AutocadColorTable[70] = Color.FromArgb(127, 255, 0);
			AutocadColorTable[80] = Color.FromArgb(63, 255, 0);
			AutocadColorTable[90] = Color.FromArgb(0, 255, 0);
			AutocadColorTable[100] = Color.FromArgb(0, 255, 63);
			AutocadColorTable[110] = Color.FromArgb(0, 255, 127);
			AutocadColorTable[120] = Color.FromArgb(0, 255, 191);
			AutocadColorTable[130] = Color.FromArgb(0, 255, 255);
			AutocadColorTable[140] = Color.FromArgb(0, 191, 255);
			AutocadColorTable[150] = Color.FromArgb(0, 127, 255);
			AutocadColorTable[160] = Color.FromArgb(0, 63, 255);
			AutocadColorTable[170] = Color.FromArgb(0, 0, 255);
			AutocadColorTable[180] = Color.FromArgb(63, 0, 255);
			AutocadColorTable[190] = Color.FromArgb(127, 0, 255);
			AutocadColorTable[200] = Color.FromArgb(191, 0, 255);
			AutocadColorTable[210] = Color.FromArgb(255, 0, 255);
			AutocadColorTable[220] = Color.FromArgb(255, 0, 191);
			AutocadColorTable[230] = Color.FromArgb(255, 0, 127);
			AutocadColorTable[240] = Color.FromArgb(255, 0, 63);

			// Darker shades of each base hue go in the even slots: for block i, slot i*10+2 gets
			// 0.8 of entry i*10, and slots +4, +6 and +8 get 0.6, 0.5 and 0.3. The cast truncates,
			// so red (255,0,0) gives entry 12 = (204,0,0), 14 = (153,0,0), 16 = (127,0,0) and 18 =
			// (76,0,0). This loop must run after the base hues are set, since it reads them.
			for(int i=1;i<25;i++)
			{
				AutocadColorTable[i*10+2] = Color.FromArgb((int)(AutocadColorTable[i*10].R * 0.8), (int)(AutocadColorTable[i*10].G * 0.8), (int)(AutocadColorTable[i*10].B * 0.8));
				AutocadColorTable[i*10+4] = Color.FromArgb((int)(AutocadColorTable[i*10].R * 0.6), (int)(AutocadColorTable[i*10].G * 0.6), (int)(AutocadColorTable[i*10].B * 0.6));
				AutocadColorTable[i*10+6] = Color.FromArgb((int)(AutocadColorTable[i*10].R * 0.5), (int)(AutocadColorTable[i*10].G * 0.5), (int)(AutocadColorTable[i*10].B * 0.5));
				AutocadColorTable[i*10+8] = Color.FromArgb((int)(AutocadColorTable[i*10].R * 0.3), (int)(AutocadColorTable[i*10].G * 0.3), (int)(AutocadColorTable[i*10].B * 0.3));
			}

			// Lighter tints at i*10+1. The loop that follows scales them.
			AutocadColorTable[11] = Color.FromArgb(255, 127, 127);
			AutocadColorTable[21] = Color.FromArgb(255, 159, 127);
			AutocadColorTable[31] = Color.FromArgb(255, 191, 127);
			AutocadColorTable[41] = Color.FromArgb(255, 223, 127);
			AutocadColorTable[51] = Color.FromArgb(255, 255, 127);
			AutocadColorTable[61] = Color.FromArgb(223, 255, 127);
			AutocadColorTable[71] = Color.FromArgb(191, 255, 127);
			AutocadColorTable[81] = Color.FromArgb(159, 255, 127);
			AutocadColorTable[91] = Color.FromArgb(127, 255, 127);
			AutocadColorTable[101] = Color.FromArgb(127, 255, 159);
			AutocadColorTable[111] = Color.FromArgb(127, 255, 191);
			AutocadColorTable[121] = Color.FromArgb(127, 255, 223);
			AutocadColorTable[131] = Color.FromArgb(127, 255, 255);
			AutocadColorTable[141] = Color.FromArgb(127, 223, 255);
			AutocadColorTable[151] = Color.FromArgb(127, 191, 255);
			AutocadColorTable[161] = Color.FromArgb(127, 159, 255);
			AutocadColorTable[171] = Color.FromArgb(127, 127, 255);
			AutocadColorTable[181] = Color.FromArgb(159, 127, 255);
			AutocadColorTable[191] = Color.FromArgb(191, 127, 255);
			AutocadColorTable[201] = Color.FromArgb(223, 127, 255);
			AutocadColorTable[211] = Color.FromArgb(255, 127, 255);
			AutocadColorTable[221] = Color.FromArgb(255, 127, 223);
			AutocadColorTable[231] = Color.FromArgb(255, 127, 191);
			AutocadColorTable[241] = Color.FromArgb(255, 127, 159);

			// Fills the odd slots i*10+3..+9 with the same factors, applied to tint entry i*10+1.
			for(int i=1;i<25;i++)
			{
				// For block 1 the tint (255,127,127) gives entry 13 = (204,101,101), because 127 *
				// 0.8 = 101.6 truncates to 101.
				AutocadColorTable[i*10+3] = Color.FromArgb((int)(AutocadColorTable[i*10+1].R * 0.8), (int)(AutocadColorTable[i*10+1].G * 0.8), (int)(AutocadColorTable[i*10+1].B * 0.8));
				AutocadColorTable[i*10+5] = Color.FromArgb((int)(AutocadColorTable[i*10+1].R * 0.6), (int)(AutocadColorTable[i*10+1].G * 0.6), (int)(AutocadColorTable[i*10+1].B * 0.6));
				AutocadColorTable[i*10+7] = Color.FromArgb((int)(AutocadColorTable[i*10+1].R * 0.5), (int)(AutocadColorTable[i*10+1].G * 0.5), (int)(AutocadColorTable[i*10+1].B * 0.5));
				AutocadColorTable[i*10+9] = Color.FromArgb((int)(AutocadColorTable[i*10+1].R * 0.3), (int)(AutocadColorTable[i*10+1].G * 0.3), (int)(AutocadColorTable[i*10+1].B * 0.3));
			}

			// Entries 250 to 255 form a grey ramp from dark to white; with the blocks above, every
			// index from 1 to 255 now holds a colour.
			AutocadColorTable[250] = Color.FromArgb(51, 51, 51);
			AutocadColorTable[251] = Color.FromArgb(91, 91, 91);
			AutocadColorTable[252] = Color.FromArgb(132, 132, 132);
			AutocadColorTable[253] = Color.FromArgb(173, 173, 173);
			AutocadColorTable[254] = Color.FromArgb(214, 214, 214);
			AutocadColorTable[255] = Color.FromArgb(255, 255, 255);
		}

		/// <summary>
		/// Opens the ENTITIES section only; no HEADER or TABLES section is written, so the output
		/// holds just the entities between this call and WriteFooter. Group codes are right-aligned
		/// in three characters, as in "  0" and " 10".
		/// </summary>
		public void WriteHeader (TextWriter tw)
		{
			tw.WriteLine("  0");
			tw.WriteLine("SECTION");
			tw.WriteLine("  2");
			tw.WriteLine("ENTITIES");
		}

		/// <summary>
		/// Must be the last call: it closes the section opened by WriteHeader and writes the EOF
		/// marker.
		/// </summary>
		public void WriteFooter (TextWriter tw)
		{
			tw.WriteLine("  0");
			tw.WriteLine("ENDSEC");
			tw.WriteLine("  0");
			tw.WriteLine("EOF");
		}

		/// <summary>
		/// p1 must have at least three elements, written as x, y and z under codes 10, 20 and 30.
		/// Numbers are formatted with the invariant culture, so the decimal separator is always a
		/// period whatever the machine locale, matching how the readers parse them back.
		/// </summary>
		public void WritePOINT (float[] p1, Color realColor, TextWriter tw)
		{
			tw.WriteLine("  0");
			tw.WriteLine("POINT");
			tw.WriteLine("  8");
			tw.WriteLine(defaultLayer);
			tw.WriteLine(" 62");
			// The colour is reduced to its nearest palette number, so an off-palette colour comes
			// back from a reader as that entry, not the exact value. For example (250,10,10) is
			// written as 1 and read back as (255,0,0).
			tw.WriteLine(BestMatch(realColor));
			tw.WriteLine(" 10");
			tw.WriteLine(p1[0].ToString(CultureInfo.InvariantCulture));
			tw.WriteLine(" 20");
			tw.WriteLine(p1[1].ToString(CultureInfo.InvariantCulture));
			tw.WriteLine(" 30");
			tw.WriteLine(p1[2].ToString(CultureInfo.InvariantCulture));
		}

		/// <summary>
		/// Start point goes under codes 10/20/30 and end point under 11/21/31, the pairing ReadLINE
		/// expects.
		/// </summary>
		public void WriteLINE (float x1, float y1, float z1, float x2, float y2, float z2, Color realColor, TextWriter tw)
		{
			tw.WriteLine("  0");
			tw.WriteLine("LINE");
			tw.WriteLine("  8");
			tw.WriteLine(defaultLayer);
			tw.WriteLine(" 62");
			tw.WriteLine(BestMatch(realColor));
			tw.WriteLine(" 10");
			tw.WriteLine(x1.ToString(CultureInfo.InvariantCulture));
			tw.WriteLine(" 20");
			tw.WriteLine(y1.ToString(CultureInfo.InvariantCulture));
			tw.WriteLine(" 30");
			tw.WriteLine(z1.ToString(CultureInfo.InvariantCulture));
			tw.WriteLine(" 11");
			tw.WriteLine(x2.ToString(CultureInfo.InvariantCulture));
			tw.WriteLine(" 21");
			tw.WriteLine(y2.ToString(CultureInfo.InvariantCulture));
			tw.WriteLine(" 31");
			tw.WriteLine(z2.ToString(CultureInfo.InvariantCulture));
		}

		/// <summary>
		/// Radius and angles are written unchanged, with no unit conversion; extrusionDir must have
		/// three elements, written under codes 210, 220 and 230.
		/// </summary>
		public void WriteARC(float xCenter, float yCenter, float zCenter, float	radius, float startAngle, float endAngle, float[] extrusionDir, Color realColor, TextWriter tw)
		{
			tw.WriteLine("  0");
			tw.WriteLine("ARC");
			tw.WriteLine("  8");
			tw.WriteLine(defaultLayer);
			tw.WriteLine(" 62");
			tw.WriteLine(BestMatch(realColor));
			tw.WriteLine(" 10");
			tw.WriteLine(xCenter.ToString(CultureInfo.InvariantCulture));
			tw.WriteLine(" 20");
			tw.WriteLine(yCenter.ToString(CultureInfo.InvariantCulture));
			tw.WriteLine(" 30");
			tw.WriteLine(zCenter.ToString(CultureInfo.InvariantCulture));
			tw.WriteLine(" 40");
			tw.WriteLine(radius.ToString(CultureInfo.InvariantCulture));
			tw.WriteLine(" 50");
			tw.WriteLine(startAngle.ToString(CultureInfo.InvariantCulture));
			tw.WriteLine(" 51");
			tw.WriteLine(endAngle.ToString(CultureInfo.InvariantCulture));
			tw.WriteLine("210");
			tw.WriteLine(extrusionDir[0].ToString(CultureInfo.InvariantCulture));
			tw.WriteLine("220");
			tw.WriteLine(extrusionDir[1].ToString(CultureInfo.InvariantCulture));
			tw.WriteLine("230");
			tw.WriteLine(extrusionDir[2].ToString(CultureInfo.InvariantCulture));
		}

		/// <summary>
		/// Same layout as WriteARC without the 50 and 51 angle codes.
		/// </summary>
		public void WriteCIRCLE(float xCenter, float yCenter, float zCenter, float radius, float[] extrusionDir, Color realColor, TextWriter tw)
		{
			tw.WriteLine("  0");
			tw.WriteLine("CIRCLE");
			tw.WriteLine("  8");
			tw.WriteLine(defaultLayer);
			tw.WriteLine(" 62");
			tw.WriteLine(BestMatch(realColor));
			tw.WriteLine(" 10");
			tw.WriteLine(xCenter.ToString(CultureInfo.InvariantCulture));
			tw.WriteLine(" 20");
			tw.WriteLine(yCenter.ToString(CultureInfo.InvariantCulture));
			tw.WriteLine(" 30");
			tw.WriteLine(zCenter.ToString(CultureInfo.InvariantCulture));
			tw.WriteLine(" 40");
			tw.WriteLine(radius.ToString(CultureInfo.InvariantCulture));
			tw.WriteLine("210");
			tw.WriteLine(extrusionDir[0].ToString(CultureInfo.InvariantCulture));
			tw.WriteLine("220");
			tw.WriteLine(extrusionDir[1].ToString(CultureInfo.InvariantCulture));
			tw.WriteLine("230");
			tw.WriteLine(extrusionDir[2].ToString(CultureInfo.InvariantCulture));
		}

		/// <summary>
		/// The four corners go under codes 10-13, 20-23 and 30-33 by coordinate. To store a
		/// triangle, pass the third corner again as p4: Read3DFACE turns a face whose third and
		/// fourth corners are equal into a Triangle.
		/// </summary>
		public void Write3DFACE(float[] p1, float[] p2, float[] p3, float[] p4, Color realColor, TextWriter tw)
		{
			tw.WriteLine("  0");
			tw.WriteLine("3DFACE");
			tw.WriteLine("  8");
			tw.WriteLine(defaultLayer);
			tw.WriteLine(" 62");
			tw.WriteLine(BestMatch(realColor));
			tw.WriteLine(" 10");
			tw.WriteLine(p1[0].ToString(CultureInfo.InvariantCulture));
			tw.WriteLine(" 20");
			tw.WriteLine(p1[1].ToString(CultureInfo.InvariantCulture));
			tw.WriteLine(" 30");
			tw.WriteLine(p1[2].ToString(CultureInfo.InvariantCulture));
			tw.WriteLine(" 11");
			tw.WriteLine(p2[0].ToString(CultureInfo.InvariantCulture));
			tw.WriteLine(" 21");
			tw.WriteLine(p2[1].ToString(CultureInfo.InvariantCulture));
			tw.WriteLine(" 31");
			tw.WriteLine(p2[2].ToString(CultureInfo.InvariantCulture));
			tw.WriteLine(" 12");
			tw.WriteLine(p3[0].ToString(CultureInfo.InvariantCulture));
			tw.WriteLine(" 22");
			tw.WriteLine(p3[1].ToString(CultureInfo.InvariantCulture));
			tw.WriteLine(" 32");
			tw.WriteLine(p3[2].ToString(CultureInfo.InvariantCulture));
			tw.WriteLine(" 13");
			tw.WriteLine(p4[0].ToString(CultureInfo.InvariantCulture));
			tw.WriteLine(" 23");
			tw.WriteLine(p4[1].ToString(CultureInfo.InvariantCulture));
			tw.WriteLine(" 33");
			tw.WriteLine(p4[2].ToString(CultureInfo.InvariantCulture));
		}

		/// <summary>
		/// points holds one row per vertex with x, y and z in columns 0 to 2. The POLYLINE header
		/// carries a zero base point and the value 8 under code 70; each row then becomes a VERTEX
		/// with coordinates only, no layer or colour, and SEQEND closes the run. With zero rows the
		/// output is a POLYLINE directly followed by SEQEND.
		/// </summary>
		public void WritePOLYLINE (float[,] points, Color realColor, TextWriter tw)
		{
			tw.WriteLine("  0");
			tw.WriteLine("POLYLINE");
			tw.WriteLine("  8");
			tw.WriteLine(defaultLayer);
			tw.WriteLine(" 62");
			tw.WriteLine(BestMatch(realColor));
			tw.WriteLine(" 10");
			tw.WriteLine("0.0");
			tw.WriteLine(" 20");
			tw.WriteLine("0.0");
			tw.WriteLine(" 30");
			tw.WriteLine("0.0");
			tw.WriteLine(" 70");
			tw.WriteLine("8");

			for (int i=0;i<points.GetLength(0);i++)
			{
				tw.WriteLine("  0");
				tw.WriteLine("VERTEX");
				tw.WriteLine(" 10");
				tw.WriteLine(points[i,0].ToString(CultureInfo.InvariantCulture));
				tw.WriteLine(" 20");
				tw.WriteLine(points[i,1].ToString(CultureInfo.InvariantCulture));
				tw.WriteLine(" 30");
				tw.WriteLine(points[i,2].ToString(CultureInfo.InvariantCulture));
			}

			tw.WriteLine("  0");
			tw.WriteLine("SEQEND");
		}

		/// <summary>
		/// Called after the entity name line has been consumed. Each pass reads one group code
		/// line; for codes it does not handle it discards the following value line, which keeps the
		/// reader aligned on code lines. Colour defaults to 7 and any missing coordinate to 0. The
		/// stream must reach a 0 code before it ends, because ReadLine then returns null and Trim
		/// throws. The returned string is that 0 code line, untrimmed.
		/// </summary>
		public string ReadPOINT (TextReader tr, System.Collections.ArrayList entityArray)
		{
			string line;
			int colorCode = 7;
			float x = 0, y = 0, z = 0;

			while (true)
			{
				line = tr.ReadLine();
				// Comparing trimmed text accepts the code whether written as "0" or padded as "
				// 0".
				if (line.Trim() == "0")  //End of this entity.
				{
					// The shape is built only when the ending 0 code arrives, so if a code
					// repeats, its last value wins.
					entityArray.Add(new openglFramework.Standard.Point(x, y, z, GetStandardColor(colorCode)));
					return line;
				}

				switch (line.Trim())
				{
					case "62":
						// Values are trimmed here; the other readers pass the raw line, which
						// Convert also parses with surrounding spaces.
						colorCode = Convert.ToInt32(tr.ReadLine().Trim());
						break;
					case "10":
						x = Convert.ToSingle(tr.ReadLine().Trim(), CultureInfo.InvariantCulture);
						break;
					case "20":
						y = Convert.ToSingle(tr.ReadLine().Trim(), CultureInfo.InvariantCulture);
						break;
					case "30":
						z = Convert.ToSingle(tr.ReadLine().Trim(), CultureInfo.InvariantCulture);
						break;
					default:
						tr.ReadLine();
						break;
				}
			}
		}

		/// <summary>
		/// Same loop as ReadPOINT, filling the start point from codes 10/20/30 and the end point
		/// from 11/21/31.
		/// </summary>
		public string ReadLINE (TextReader tr, System.Collections.ArrayList entityArray)
		{
			string line;
			int colorCode = 7;
			float[] p1 = new float[3];
			float[] p2 = new float[3];

			while (true)
			{
				line = tr.ReadLine();
				if (line.Trim() == "0")  //End of this entity.
				{
					entityArray.Add(new Line(p1, p2, GetStandardColor(colorCode)));
					return line;
				}

				switch (line.Trim())
				{
					case "62":
						colorCode = Convert.ToInt32(tr.ReadLine());
						break;
					case "10":
						p1[0] = Convert.ToSingle(tr.ReadLine(), CultureInfo.InvariantCulture);
						break;
					case "20":
						p1[1] = Convert.ToSingle(tr.ReadLine(), CultureInfo.InvariantCulture);
						break;
					case "30":
						p1[2] = Convert.ToSingle(tr.ReadLine(), CultureInfo.InvariantCulture);
						break;
					case "11":
						p2[0] = Convert.ToSingle(tr.ReadLine(), CultureInfo.InvariantCulture);
						break;
					case "21":
						p2[1] = Convert.ToSingle(tr.ReadLine(), CultureInfo.InvariantCulture);
						break;
					case "31":
						p2[2] = Convert.ToSingle(tr.ReadLine(), CultureInfo.InvariantCulture);
						break;
					default:
						tr.ReadLine();
						break;
				}
			}
		}

		/// <summary>
		/// colorCode holds the code 62 colour number, as in the other readers.
		/// </summary>
		public string ReadARC (TextReader tr, System.Collections.ArrayList entityArray)
		{
			string line;
			int colorCode = 7;
			float[] center = new float[3];
			float r = 0;
			float sAngle = 0;
			float eAngle = 0;
			// Extrusion starts as (0,0,1), so an arc with no codes 210 to 230 keeps that
			// direction; radius and angles are stored as read.
			double[] extrusion = new double[] { 0, 0, 1 };

			while (true)
			{
				line = tr.ReadLine();
				if (line.Trim() == "0")  //End of this entity.
				{
					entityArray.Add(new Arc(center[0], center[1], center[2], r, sAngle, eAngle, extrusion, GetStandardColor(colorCode)));
					return line;
				}

				switch (line.Trim())
				{
					case "62":
						colorCode = Convert.ToInt32(tr.ReadLine());
						break;
					case "10":
						center[0] = Convert.ToSingle(tr.ReadLine(), CultureInfo.InvariantCulture);
						break;
					case "20":
						center[1] = Convert.ToSingle(tr.ReadLine(), CultureInfo.InvariantCulture);
						break;
					case "30":
						center[2] = Convert.ToSingle(tr.ReadLine(), CultureInfo.InvariantCulture);
						break;
					case "40":
						r = Convert.ToSingle(tr.ReadLine(), CultureInfo.InvariantCulture);
						break;
					case "50":
						sAngle = Convert.ToSingle(tr.ReadLine(), CultureInfo.InvariantCulture);
						break;
					case "51":
						eAngle = Convert.ToSingle(tr.ReadLine(), CultureInfo.InvariantCulture);
						break;
					case "210":
						extrusion[0] = Convert.ToDouble(tr.ReadLine(), CultureInfo.InvariantCulture);
						break;
					case "220":
						extrusion[1] = Convert.ToDouble(tr.ReadLine(), CultureInfo.InvariantCulture);
						break;
					case "230":
						extrusion[2] = Convert.ToDouble(tr.ReadLine(), CultureInfo.InvariantCulture);
						break;
					default:
						tr.ReadLine();
						break;
				}
			}
		}

		public string ReadCIRCLE (TextReader tr, System.Collections.ArrayList entityArray)
		{
			string line;
			int colorCode = 7;
			float[] center = new float[3];
			float r = 0;
			// As in ReadARC, the extrusion is (0,0,1) when codes 210 to 230 are absent.
			double[] extrusion = new double[] { 0, 0, 1 };

			while (true)
			{
				line = tr.ReadLine();
				if (line.Trim() == "0")  //End of this entity.
				{
					entityArray.Add(new Circle(center[0], center[1], center[2], r, extrusion, GetStandardColor(colorCode)));
					return line;
				}
				switch (line.Trim())
				{
					case "62":
						colorCode = Convert.ToInt32(tr.ReadLine());
						break;
					case "10":
						center[0] = Convert.ToSingle(tr.ReadLine(), CultureInfo.InvariantCulture);
						break;
					case "20":
						center[1] = Convert.ToSingle(tr.ReadLine(), CultureInfo.InvariantCulture);
						break;
					case "30":
						center[2] = Convert.ToSingle(tr.ReadLine(), CultureInfo.InvariantCulture);
						break;
					case "40":
						r = Convert.ToSingle(tr.ReadLine(), CultureInfo.InvariantCulture);
						break;
					case "210":
						extrusion[0] = Convert.ToDouble(tr.ReadLine(), CultureInfo.InvariantCulture);
						break;
					case "220":
						extrusion[1] = Convert.ToDouble(tr.ReadLine(), CultureInfo.InvariantCulture);
						break;
					case "230":
						extrusion[2] = Convert.ToDouble(tr.ReadLine(), CultureInfo.InvariantCulture);
						break;
					default:
						tr.ReadLine();
						break;
				}
			}
		}

		public string Read3DFACE (TextReader tr, System.Collections.ArrayList entityArray)
		{
			string line;
			int colorCode = 7;
			float[] p1 = new float[3];
			float[] p2 = new float[3];
			float[] p3 = new float[3];
			float[] p4 = new float[3];

			while (true)
			{
				line = tr.ReadLine();
				if (line.Trim() == "0")  //End of this entity.
				{
					// Exact float comparison: the face becomes a Triangle only when corner 4
					// equals corner 3 in all three coordinates. For example (0,0,0), (1,0,0),
					// (1,1,0), (1,1,0) gives a Triangle of the first three corners. A face with no
					// codes for corners 3 and 4 leaves both at (0,0,0) and so also yields a
					// Triangle.
					if (p3[0] == p4[0] && p3[1] == p4[1] && p3[2] == p4[2])
					{
						entityArray.Add(new Triangle(p1, p2, p3, GetStandardColor(colorCode)));
					}
					else
					{
						entityArray.Add(new Quad(p1, p2, p3, p4, GetStandardColor(colorCode)));
					}
					return line;
				}

				switch(line.Trim())
				{
					case "62":
						colorCode = Convert.ToInt32(tr.ReadLine());
						break;
					case "10":
						p1[0] = Convert.ToSingle(tr.ReadLine(), CultureInfo.InvariantCulture);
						break;
					case "20":
						p1[1] = Convert.ToSingle(tr.ReadLine(), CultureInfo.InvariantCulture);
						break;
					case "30":
						p1[2] = Convert.ToSingle(tr.ReadLine(), CultureInfo.InvariantCulture);
						break;
					case "11":
						p2[0] = Convert.ToSingle(tr.ReadLine(), CultureInfo.InvariantCulture);
						break;
					case "21":
						p2[1] = Convert.ToSingle(tr.ReadLine(), CultureInfo.InvariantCulture);
						break;
					case "31":
						p2[2] = Convert.ToSingle(tr.ReadLine(), CultureInfo.InvariantCulture);
						break;
					case "12":
						p3[0] = Convert.ToSingle(tr.ReadLine(), CultureInfo.InvariantCulture);
						break;
					case "22":
						p3[1] = Convert.ToSingle(tr.ReadLine(), CultureInfo.InvariantCulture);
						break;
					case "32":
						p3[2] = Convert.ToSingle(tr.ReadLine(), CultureInfo.InvariantCulture);
						break;
					case "13":
						p4[0] = Convert.ToSingle(tr.ReadLine(), CultureInfo.InvariantCulture);
						break;
					case "23":
						p4[1] = Convert.ToSingle(tr.ReadLine(), CultureInfo.InvariantCulture);
						break;
					case "33":
						p4[2] = Convert.ToSingle(tr.ReadLine(), CultureInfo.InvariantCulture);
						break;
					default:
						tr.ReadLine();
						break;
				}
			}
		}

		/// <summary>
		/// Unlike the other readers, the first 0 code does not end the entity: it starts an inner
		/// scan that looks line by line for VERTEX and SEQEND names, handing each VERTEX to
		/// ReadVERTEX and skipping any other line singly. After SEQEND it reads and returns one
		/// more line, the one following SEQEND, rather than a 0 code that ended the entity.
		/// </summary>
		public string ReadPOLYLINE (TextReader tr, System.Collections.ArrayList entityArray)
		{
			string line;
			int colorCode = 7;
			System.Collections.ArrayList vertexArray = new System.Collections.ArrayList();

			while (true)
			{
				line = tr.ReadLine();
				switch (line.Trim())
				{
					case "62":
						colorCode = Convert.ToInt32(tr.ReadLine());
						break;
					case "0":
						bool seqEnd = false;
						while (!seqEnd)
						{
							line = tr.ReadLine();
							switch (line.Trim())
							{
								case "VERTEX":
									// ReadVERTEX consumes up to and including the 0 code that ends
									// the vertex, so the next line read here is the following
									// name, such as another VERTEX or SEQEND.
									vertexArray.Add(ReadVERTEX(tr));
									break;
								case "SEQEND":
									seqEnd = true;
									break;
								default:
									break;
							}
						}
						// The Polyline is sized to the number of vertices collected, and they are
						// added in file order.
						Polyline p = new Polyline(vertexArray.Count, GetStandardColor(colorCode));
						foreach (float[] vertex in vertexArray)
						{
							p.AddVertex(vertex);
						}
						entityArray.Add(p);
						return tr.ReadLine();
					default:
						tr.ReadLine();
						break;
				}
			}
		}

		/// <summary>
		/// Reads one vertex up to its ending 0 code; codes other than 10, 20 and 30 are skipped
		/// along with their values, and missing coordinates stay 0.
		/// </summary>
		private float[] ReadVERTEX (TextReader tr)
		{
			string line;
			float[] p = new float[3];

			while (true)
			{
				line = tr.ReadLine();
				if (line.Trim() == "0")  //End of VERTEX.
				{
					return p;
				}

				switch (line.Trim())
				{
					case "10":
						p[0] = Convert.ToSingle(tr.ReadLine().Trim(), CultureInfo.InvariantCulture);
						break;
					case "20":
						p[1] = Convert.ToSingle(tr.ReadLine().Trim(), CultureInfo.InvariantCulture);
						break;
					case "30":
						p[2] = Convert.ToSingle(tr.ReadLine().Trim(), CultureInfo.InvariantCulture);
						break;
					default:
						tr.ReadLine();
						break;
				}
			}
		}

		//converts from a colour ID to a system.drawing.Color.
		public Color GetStandardColor (int id)
		{
			// A negative number (layer off) gives the colour of its absolute value, and 256 (by
			// layer) gives 7, the colour of an entity with no code 62.
			id = Math.Abs(id);
			// An absolute value above 256 falls outside the 256-entry table and throws
			// IndexOutOfRangeException, int.MinValue makes Math.Abs throw OverflowException, and 0
			// returns the unassigned entry 0.
			return AutocadColorTable[id == 256 ? 7 : id];
		}

		//determine the closest Autocad colour id for our color.
		public int BestMatch (Color originalColor)
		{
			// Euclidean RGB distance over entries 1..255. For example, (250,10,10) is
			// sqrt(25+100+100) = 15 from entry 1.
			int bestIndex = 0;
			// Counts the table index alongside the foreach, which walks the array itself.
			int i = 0;
			double shortestDistance = System.Double.MaxValue;

			foreach (Color indexColor in AutocadColorTable)
			{
				int redDifference;
				int greenDifference;
				int blueDifference;

				redDifference = originalColor.R - indexColor.R;
				greenDifference = originalColor.G - indexColor.G;
				blueDifference = originalColor.B - indexColor.B;

				//Use Pythagoras to see how far *away* from the requested colour it is.
				double distance = System.Math.Sqrt(redDifference * redDifference + greenDifference * greenDifference + blueDifference * blueDifference);

				// i > 0 skips entry 0, and the first entry considered always beats MaxValue, so
				// the result lies between 1 and 255. The strict comparison keeps the lowest index
				// among equal distances: white (255,255,255) matches both 7 and 255 and returns 7,
				// and pure red returns 1 rather than 10.
				if (i > 0 && distance < shortestDistance)
				{
					//Closer than any of the others.  Record it.
					shortestDistance = distance;
					bestIndex = i;
				}

				i++;
			}

			return bestIndex;
		}
	}
}
