/*
 * Represents a full circle as an Arc from 0 to 360 degrees, and exports it either as an IGES
 * circle entity or as a DXF CIRCLE expressed in the AutoCAD entity coordinate system.
 */
using System;
using System.Collections;
using System.Drawing;
using System.IO;
using Ast=openglFramework.Geometry;

namespace openglFramework.Standard
{
    /// <summary>A Circle.</summary>
	[Serializable]
	public class Circle : Arc
	{
		public Circle(float xCenter,float yCenter,float zCenter,float radius,Color color) : 
			base(xCenter,yCenter,zCenter,radius,0,360,(Ast.Transformation) null,color)
		{
		}

        /// <summary>Creates a circle.</summary>
        /// <param name="xCenter">x center.</param>
        /// <param name="yCenter">y center.</param>
        /// <param name="zCenter">z center.</param>
        /// <param name="radius">Radius.</param>
        /// <param name="t">Transformation.</param>
        /// <param name="color">.Color</param>
		public Circle(float xCenter,float yCenter,float zCenter,float radius,Ast.Transformation t,Color color) : 
			base(xCenter,yCenter,zCenter,radius,0,360,t,color)
		{
		}

		public Circle(float xCenter,float yCenter,float zCenter,float radius,double[] N,Color color) : 
			base(xCenter,yCenter,zCenter,radius,0,360,N,color)
		{
		}

		public override EntityStandard Duplicate()
		{
			// A duplicate of the transformation is handed to the copy, not this.t itself; a circle
			// without a transformation gets null.
			Ast.Transformation auxT = null;
			if(this.t!=null)
				auxT = this.t.Duplicate();
			return new Circle(this.xCenter,this.yCenter,this.zCenter,this.radius,auxT,this.color);
		}

		public override void AddIgesEntities(ArrayList igesEntities,ref int index)
		{
			openglFramework.Iges.Circle igesCircle = new openglFramework.Iges.Circle(this.xCenter,this.yCenter,this.zCenter,this.radius,this.t,this.color);
			igesCircle.CreateChildren(ref index);
			igesCircle.AssignID(ref index);
			igesCircle.AddToTheList(igesEntities);
		}

		public override void WriteDXF(Dxf dxf,TextWriter tw)
		{
			// Take the center to world coordinates
			float x = this.xCenter;
			float y = this.yCenter;
			float z = this.zCenter;
			t.Apply(ref x,ref y,ref z);
			// Calculate the normal in world coordinates
			float[] N = {0.0f,0.0f,1.0f}; // Vector that represent the initial normal se the Arc
			t.ApplyRotInv(ref N[0],ref N[1],ref N[2]);
			double[] worldN = {N[0],N[1],N[2]};
			// DXF stores a circle's center in the entity coordinate system derived from its
			// normal, so the world center is rotated back into that system before writing.
			Ast.Transformation world2Ecs = this.AutocadECS(worldN);
			world2Ecs.ApplyRotInv(ref x,ref y,ref z);
			dxf.WriteCIRCLE(x,y,z,this.radius,N,this.color,tw);
		}
	}
}
