/*
 * Represents a 3D point as an IGES point entity. CreateChildren attaches a color child, and
 * BuildParameterString writes the coordinates. WriteDataEntry then points the directory entry at
 * that child, so CreateChildren must run before it.
 */
using System;
using System.Drawing;
using System.IO;

namespace openglFramework.Iges
{
	/// <summary>
	/// Iges Point Entity. Type 116.
	/// </summary>
	public class Point : Entity
	{
		private float x;
		private float y;
		private float z;
		
		public Point(float x, float y, float z, string statusNumber) : base(statusNumber)
		{
			this.x = x;
			this.y = y;
			this.z = z;
			
			entityTypeNumber = 116;
			entityLabel = "Point";
		}
		
		public Point(float x, float y, float z, Color color) : base(color)
		{
			this.x = x;
			this.y = y;
			this.z = z;
			
			entityTypeNumber = 116;
			entityLabel = "Point";
		}

		/// <summary>
		/// WriteDataEntry reads this child as index 0.
		/// </summary>
		public override void CreateChildren(ref int index)
		{
			Iges.Entity c = new IgesColor(color);
			c.AssignID(ref index);
			this.children.Add(c);
		}
		
		public override void BuildParameterString()
		{
			base.BuildParameterString();
			
			AddFloatingPointParameter(x, ',');
			AddFloatingPointParameter(y, ',');
			// The ';' after z ends the parameter record, so x, y, z must keep this order.
			AddFloatingPointParameter(z, ';');
		}
		
		public override void WriteDataEntry(TextWriter tw, ref int lineCount)
		{
			// A negative IGES color number points to a color definition entity.
			int colorPointer = -GetChildren(0).EntityID;
			WriteFormattedDataEntry(tw, parameterLineIndex, 0, 0, 0, 0, 0, 0, lineCount, 0, colorPointer, 0);
			// Each IGES directory entry takes two lines.
			lineCount += 2;
		}
		

	}
}
