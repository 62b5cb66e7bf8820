using System.IO;

namespace openglFramework.Iges
{
    /// <summary>Bounded Surface.</summary>
    /// <remarks>
    /// Direct Parameter Data:  143,S,n,B1,B2,..,Bn;
    ///     S:                  Surface
    ///     n:                  Number of connected boundaries
    ///     B1,..,Bn:           n Curve Entities (pointers to curves; boundaries may be composite curves)
    /// </remarks>
	public class BoundedSurfaceEntity : Entity
	{
        /// <summary>Surface ID</summary>
		private int surfaceID;

        /// <summary>Boundaries ids.</summary>
		private int[] boundaryEntitiesIDs;

		public BoundedSurfaceEntity(int surfaceID,int[] boundaryEntitiesIDs,System.Drawing.Color color) : base(color)
		{
			this.surfaceID = surfaceID;
			this.boundaryEntitiesIDs = boundaryEntitiesIDs;

			this.entityTypeNumber = 143;
			this.entityLabel = "BoundSur";
		}

		public override void CreateChildren(ref int index)
		{
			// Unlike RationalBSplineSurface, this does not check children for null, so the list
			// must already exist.
			Entity igesColor = new IgesColor(color);
			igesColor.AssignID(ref index);
			children.Add(igesColor);
		}

		public override void BuildParameterString()
		{
			base.BuildParameterString();
			this.AddIntegerParameter(1,',');// The boundary lie on the suface
			this.AddIntegerParameter(this.surfaceID,',');
			int nBoundaries = this.boundaryEntitiesIDs.Length;
			this.AddIntegerParameter(nBoundaries,',');
			for(int i=0;i<nBoundaries;i++)
			{
				// Only the last boundary ID ends with ';'. With no boundaries, the string ends
				// after the count with ','.
				if(i==nBoundaries-1)
					this.AddIntegerParameter(this.boundaryEntitiesIDs[i],';');
				else
					this.AddIntegerParameter(this.boundaryEntitiesIDs[i],',');
			}
		}

		public override void WriteDataEntry(TextWriter tw,ref int lineCount)
		{
			// Child 0 is the color added in CreateChildren, so that method must run first. The ID
			// is negated as a color pointer.
			int colorPointer = -this.GetChildren(0).EntityID;
			this.WriteFormattedDataEntry(tw,this.parameterLineIndex,0,0,0,0,0,0,lineCount,0,colorPointer,0);
			lineCount = lineCount+2;
		}
	}
}
