using System.Collections;
using System.IO;
using openglFramework.Nurbs;

namespace openglFramework.Iges
{
    /// <summary>Boundary of a trimmed surface, from one trimming loop.</summary>
    /// <remarks>
    /// Direct Parameter Data:  141,TYPE,PREF,S,n,C1,SENSE1,K1,P1,..,Cn,SENSEn,Kn,Pn;
    ///     TYPE:               1, the curves are given in model and in parameter space
    ///     PREF:               2, the parameter space curves are preferred (they are the loop itself)
    ///     S:                  Surface
    ///     n:                  Number of curves, one for each piece of the loop
    ///     Ci,SENSEi,Ki,Pi:    model space curve, 1 (same direction), 1 parameter space curve
    /// </remarks>
	public class BoundaryEntity : Entity
	{
		private int surfaceID;

		/// <summary>
		/// The children hold, for each piece of the loop, its model space curve on s and then its
		/// parameter space curve.
		/// </summary>
		public BoundaryEntity(int surfaceID, Surface s, TrimCurve tc, float uSpan, float vSpan) : base("00000000")
		{
			this.surfaceID = surfaceID;
			this.entityTypeNumber = 141;
			this.entityLabel = "Boundary";
			children = new ArrayList();
			foreach (TrimEntity te in tc)
			{
				children.Add(te.GetGeometricIgesEntity(s, uSpan, vSpan));
				children.Add(te.GetParametricIgesEntity(uSpan, vSpan));
			}
		}

		public override void CreateChildren(ref int index)
		{
			foreach (Entity curve in children)
			{
				curve.CreateChildren(ref index);
				curve.AssignID(ref index);
			}
		}

		public override void BuildParameterString()
		{
			base.BuildParameterString();
			this.AddIntegerParameter(1);
			this.AddIntegerParameter(2);
			this.AddIntegerParameter(this.surfaceID);
			int n = children.Count / 2;
			this.AddIntegerParameter(n);
			for (int i = 0; i < n; i++)
			{
				this.AddIntegerParameter(GetChildren(2 * i).EntityID);
				this.AddIntegerParameter(1);
				this.AddIntegerParameter(1);
				this.AddIntegerParameter(GetChildren(2 * i + 1).EntityID, i == n - 1 ? ';' : ',');
			}
		}

		public override void WriteDataEntry(TextWriter tw, ref int lineCount)
		{
			this.WriteFormattedDataEntry(tw, this.parameterLineIndex, 0, 0, 0, 0, 0, 0, lineCount, 0, 0, 0);
			lineCount = lineCount + 2;
		}
	}
}
