/*
 * Exports a rational B-spline surface as an IGES type 128 entity, with the control net held as
 * homogeneous coordinates whose fourth component is the weight. CreateChildren attaches an
 * IgesColor child, BuildParameterString writes the parameter record, and WriteDataEntry points the
 * directory entry at that color, so CreateChildren must run before WriteDataEntry.
 */
using System.Drawing;
using System.IO;

namespace openglFramework.Iges
{
	/// <summary>
	/// Summary description for RationalBSplineSurface.
	/// </summary>
	public class RationalBSplineSurface : Entity
	{
		private float[] uKnots;
		private float[] vKnots;
		private int uDegree;
		private int vDegree;
		private float[,,] ctrlPoints;
		private int form;
		private bool closedInU;
		private bool closedInV;
		private int prop3;
		private bool periodicInU;
		private bool periodicInV;

		public RationalBSplineSurface(float[] uKnots,float[] vKnots,int uDegree,int vDegree,float[,,] ctrlPoints,int form,
									  bool closedInU,bool closedInV,int prop3,bool periodicInU,bool periodicInV,Color color) : base(color)
		{
			this.uKnots = uKnots;
			this.vKnots = vKnots;
			this.uDegree = uDegree;
			this.vDegree = vDegree;
			this.ctrlPoints = ctrlPoints;
			this.form = form;
			this.closedInU = closedInU;
			this.closedInV = closedInV;
			this.prop3 = prop3;
			this.periodicInU = periodicInU;
			this.periodicInV = periodicInV;

			this.entityTypeNumber = 128;
			this.entityLabel = "NurbsSur";
		}

		public RationalBSplineSurface(float[] uKnots,float[] vKnots,int uDegree,int vDegree,float[,,] ctrlPoints,int form,
									  bool closedInU,bool closedInV,int prop3,bool periodicInU,bool periodicInV,string statusNumber) : base(statusNumber)
		{
			this.uKnots = uKnots;
			this.vKnots = vKnots;
			this.uDegree = uDegree;
			this.vDegree = vDegree;
			this.ctrlPoints = ctrlPoints;
			this.form = form;
			this.closedInU = closedInU;
			this.closedInV = closedInV;
			this.prop3 = prop3;
			this.periodicInU = periodicInU;
			this.periodicInV = periodicInV;

			this.entityTypeNumber = 128;
			this.entityLabel = "NurbsSur";
		}

		public override void CreateChildren(ref int index)
		{
			// When children is null no color child is created, and WriteDataEntry then writes a
			// zero color pointer instead of reading GetChildren(0).
			if(children != null)
			{
				Entity igesColor = new IgesColor(color);
				igesColor.AssignID(ref index);
				children.Add(igesColor);
			}
		}

		public override void BuildParameterString()
		{
			base.BuildParameterString();

			// The first two values are upper indices, not counts: a net of 5 by 3 control points
			// writes 4 and 2.
			this.AddIntegerParameter(this.ctrlPoints.GetLength(0)-1,',');
			this.AddIntegerParameter(this.ctrlPoints.GetLength(1)-1,',');
			this.AddIntegerParameter(this.uDegree,',');
			this.AddIntegerParameter(this.vDegree,',');
			this.AddIntegerParameter(this.closedInU,',');
			this.AddIntegerParameter(this.closedInV,',');
			this.AddIntegerParameter(this.prop3,',');
			this.AddIntegerParameter(this.periodicInU,',');
			this.AddIntegerParameter(this.periodicInV,',');
			for(int i=0;i<this.uKnots.Length;i++)
			{
				this.AddFloatingPointParameter(this.uKnots[i],',');
			}

			for(int i=0;i<this.vKnots.Length;i++)
			{
				this.AddFloatingPointParameter(this.vKnots[i],',');
			}

			// Weights are written with the first index of the net varying fastest, the same order
			// the points use below.
			for(int j=0;j<this.ctrlPoints.GetLength(1);j++)
			{
				for(int k=0;k<this.ctrlPoints.GetLength(0);k++)
				{
					this.AddFloatingPointParameter(this.ctrlPoints[k,j,3],',');
				}
			}

			for(int j=0;j<this.ctrlPoints.GetLength(1);j++)
			{
				for(int k=0;k<this.ctrlPoints.GetLength(0);k++)
				{
					// The stored x, y and z are already multiplied by the weight, so dividing by w
					// recovers the Cartesian point: (2,4,6,2) is written as weight 2 and point
					// (1,2,3).
					float w = this.ctrlPoints[k,j,3];
					this.AddFloatingPointParameter(this.ctrlPoints[k,j,0]/w,','); // x
					this.AddFloatingPointParameter(this.ctrlPoints[k,j,1]/w,','); // y
					this.AddFloatingPointParameter(this.ctrlPoints[k,j,2]/w,','); // z
				}
			}

			// The parameter range is written as u from 0 to 1 and v from 0 to 1, and the semicolon
			// ends the record.
			this.AddFloatingPointParameter(0.0f,',');
			this.AddFloatingPointParameter(1.0f,',');
			this.AddFloatingPointParameter(0.0f,',');
			this.AddFloatingPointParameter(1.0f,';');
		}

		public override void WriteDataEntry(TextWriter tw, ref int lineCount)
		{
			int colorPointer = 0;
			if(children != null)
				colorPointer = -this.GetChildren(0).EntityID;
			this.WriteFormattedDataEntry(tw,this.parameterLineIndex,0,0,0,0,0,0,lineCount,0,colorPointer,0);
			// Each directory entry takes two lines, so the running count advances by two.
			lineCount = lineCount+2;
		}
	}
}
