using System;
using System.Collections;
using System.Drawing;
using System.IO;
using Ast=openglFramework.Geometry;

namespace openglFramework.Standard
{
	/// <summary>
	/// A circular arc in its own plane: centre, radius and angles (degrees, counterclockwise from
	/// the local x axis) are local, and t takes them to world coordinates (R·p + T).
	/// </summary>
	[Serializable]
	public class Arc : EntityProfessional
	{
		protected float xCenter, yCenter, zCenter;
		protected float radius;
		protected float startAngle, endAngle;
		protected Ast.Transformation t;

		/// <summary>A null transformation leaves the arc where it is given.</summary>
		public Arc(float xCenter,float yCenter,float zCenter,float radius,float startAngle,float endAngle,Ast.Transformation t,Color color) : base(color)
		{
			this.xCenter = xCenter;
			this.yCenter = yCenter;
			this.zCenter = zCenter;
			this.radius = radius;
			this.startAngle = startAngle;
			this.endAngle = endAngle;
			if (t == null)
				t = new Ast.Transformation(0,0,0,0,0,0);
			this.t = t;
			UpdateVertices();
		}

		/// <summary>
		/// The DXF form: the centre is given in the entity coordinate system of the normal N.
		/// </summary>
		public Arc(float xCenter,float yCenter,float zCenter,float radius,float startAngle,float endAngle,double[] N,Color color) :
			this(xCenter,yCenter,zCenter,radius,startAngle,endAngle,EcsToWorld(N),color)
		{
		}

		/// <summary>
		/// The AutoCAD arbitrary axis algorithm: the rows of the result are the entity axes Ax, Ay
		/// and N, so ApplyRotInv takes world coordinates to the entity system.
		/// </summary>
		protected Ast.Transformation AutocadECS(double[] normal)
		{
			return WorldToEcs(normal);
		}

		private static Ast.Transformation WorldToEcs(double[] normal)
		{
			double[] N = (double[])normal.Clone();
			Ast.Vector.Normalize(ref N);
			double[] Ax;
			if (Math.Abs(N[0]) < 1.0/64 && Math.Abs(N[1]) < 1.0/64)
				Ax = Ast.Vector.Cross(new double[]{0,1,0},N);
			else
				Ax = Ast.Vector.Cross(new double[]{0,0,1},N);
			double[] Ay = Ast.Vector.Cross(N,Ax);
			return new Ast.Transformation(new double[3],Ax,Ay);
		}

		/// <summary>The transpose of WorldToEcs: its columns are Ax, Ay and N.</summary>
		private static Ast.Transformation EcsToWorld(double[] normal)
		{
			double[,] R = WorldToEcs(normal).Rot;
			return new Ast.Transformation(new double[3],new double[]{R[0,0],R[1,0],R[2,0]},new double[]{R[0,1],R[1,1],R[2,1]});
		}

		/// <summary>The polyline drawn for the arc, in world coordinates.</summary>
		protected void UpdateVertices()
		{
			float sweep = endAngle - startAngle;
			if (sweep <= 0)
				sweep += 360;
			int n = OpenGLControl.NumberOfSegments(radius,sweep);
			vertices = new float[n+1,3];
			vertices2D = new float[n+1,2];
			for (int i=0;i<=n;i++)
			{
				float a = Ast.MU.degToRad(startAngle + sweep*i/n);
				vertices[i,0] = xCenter + radius*(float)Math.Cos(a);
				vertices[i,1] = yCenter + radius*(float)Math.Sin(a);
				vertices[i,2] = zCenter;
				t.Apply(ref vertices[i,0],ref vertices[i,1],ref vertices[i,2]);
			}
		}

		private void DrawStrip()
		{
			OpenGL.gl.Begin(OpenGL.GL_LINE_STRIP);
			for (int i=0;i<vertices.GetLength(0);i++)
			{
				OpenGL.gl.Vertex3f(vertices[i,0],vertices[i,1],vertices[i,2]);
			}
			OpenGL.gl.End();
		}

		public override void Draw()
		{
			SetOpenGLColor();
			OpenGL.gl.Disable(OpenGL.GL_LIGHTING);
			DrawStrip();
		}

		public override void DrawWithoutColor()
		{
			OpenGL.gl.Disable(OpenGL.GL_LIGHTING);
			DrawStrip();
		}

		public override void DrawWireframe()
		{
			SetOpenGLColor();
			DrawStrip();
		}

		public override void DrawForSelection(Color indexMappedColor)
		{
			OpenGL.gl.Color3ub(indexMappedColor.R,indexMappedColor.G,indexMappedColor.B);
			DrawStrip();
		}

		public override EntityStandard Duplicate()
		{
			return new Arc(xCenter,yCenter,zCenter,radius,startAngle,endAngle,t.Duplicate(),color);
		}

		public override void AddIgesEntities(ArrayList igesEntities,ref int index)
		{
			Iges.Arc igesArc = new Iges.Arc(xCenter,yCenter,zCenter,radius,startAngle,endAngle,t,color);
			igesArc.CreateChildren(ref index);
			igesArc.AssignID(ref index);
			igesArc.AddToTheList(igesEntities);
		}

		public override void WriteDXF(Dxf dxf,TextWriter tw)
		{
			// As Circle.WriteDXF, and the angles are measured from the entity system's x axis.
			float x = xCenter, y = yCenter, z = zCenter;
			t.Apply(ref x,ref y,ref z);
			float[] N = {0.0f,0.0f,1.0f};
			t.ApplyRotInv(ref N[0],ref N[1],ref N[2]);
			float[] X = {1.0f,0.0f,0.0f};
			t.ApplyRotInv(ref X[0],ref X[1],ref X[2]);
			Ast.Transformation world2Ecs = AutocadECS(new double[]{N[0],N[1],N[2]});
			world2Ecs.ApplyRotInv(ref x,ref y,ref z);
			world2Ecs.ApplyRotInv(ref X[0],ref X[1],ref X[2]);
			float offset = Ast.MU.radToDeg((float)Math.Atan2(X[1],X[0]));
			dxf.WriteARC(x,y,z,radius,startAngle+offset,endAngle+offset,N,color,tw);
		}
	}
}
