/*
 * Stores a polyline with a fixed number of vertices that are filled one at a time through
 * AddVertex, which also accumulates the total length. vIndex counts the vertices added so far and
 * drives Closed, while drawing and IGES and DXF export use the whole vertices array. vIndex is not
 * serialized and is restored to numVertices after deserialization, so a deserialized polyline
 * counts as fully filled.
 */
using System;
using System.Collections;
using System.Drawing;
using System.IO;
using System.Runtime.Serialization;

namespace openglFramework.Standard
{
	[Serializable]
	public class Polyline : EntityProfessional
	{
		private int numVertices;
		private float length;
		/// <summary>
		/// vIndex is not serialized; after deserialization it is set to numVertices.
		/// </summary>
		[NonSerialized]private int vIndex;

		[OnDeserialized]
		private void RestoreVIndex(StreamingContext context)
		{
			this.vIndex = this.numVertices;
		}

		public Polyline()
		{
		}

		/// <summary>Polyline constructor.</summary>
		/// <param name="numVertices">Number of vertices of the polyline.</param>
		/// <param name="color">Color.</param>
		/// <remarks>Use AddVertex member to set the vertices of the polyline.</remarks>
		public Polyline(int numVertices,Color color) : base(color)
		{
			this.numVertices = numVertices;
			// Both arrays are sized once here and AddVertex never grows them, so calling it more
			// than numVertices times throws IndexOutOfRangeException.
			this.vertices = new float[numVertices,3];
			this.vertices2D = new float[numVertices,2];
			this.vIndex = 0;
			this.length = 0.0f;
		}

		public void AddVertex(float[] v)
		{
			this.vertices[vIndex,0] = v[0];
			this.vertices[vIndex,1] = v[1];
			this.vertices[vIndex,2] = v[2];
			// The first vertex adds nothing; each later one adds its distance from the previous
			// vertex, so (0,0,0), (3,4,0), (3,4,12) gives 5 and then 17.
			if(this.vIndex>0)
			{
				float[] lastV = {this.vertices[vIndex-1,0],this.vertices[vIndex-1,1],this.vertices[vIndex-1,2]};
				this.length += (float) Math.Sqrt((v[0]-lastV[0])*(v[0]-lastV[0])+(v[1]-lastV[1])*(v[1]-lastV[1])+(v[2]-lastV[2])*(v[2]-lastV[2]));
			}
			vIndex++;
		}

        /// <summary>Number of vertices.</summary>
		public int nVertices
		{
			get{
                return this.numVertices;}
		}

        /// <summary>Length of the polyline.</summary>
		public float Length
		{
			get{
                return this.length;}
		}

        /// <summary>To know wheater the polyline is closed or not.</summary>
		public bool Closed
		{
			get{
				bool isClosed = false;
				// With no vertices added Closed is false; otherwise the last added vertex is
				// compared with the first by exact float equality.
				if(vIndex>0)
					isClosed = (vertices[vIndex-1,0]==vertices[0,0] && vertices[vIndex-1,1]==vertices[0,1] && 
					vertices[vIndex-1,2]==vertices[0,2]);
				return isClosed;}
		}

		public override void Draw()
		{
			this.SetOpenGLColor();
			OpenGL.gl.Disable(OpenGL.GL_LIGHTING);
			OpenGL.gl.Begin(OpenGL.GL_LINE_STRIP);
			// Every row of vertices is drawn, whatever number of vertices AddVertex has set.
			for(int i=0;i<this.vertices.GetLength(0);i++)
			{
				OpenGL.gl.Vertex3f(this.vertices[i,0],this.vertices[i,1],this.vertices[i,2]);
			}
			OpenGL.gl.End();
		}

		public override void DrawWithoutColor()
		{
			OpenGL.gl.Disable(OpenGL.GL_LIGHTING);
			OpenGL.gl.Begin(OpenGL.GL_LINE_STRIP);
			for(int i=0;i<this.vertices.GetLength(0);i++)
			{
				OpenGL.gl.Vertex3f(this.vertices[i,0],this.vertices[i,1],this.vertices[i,2]);
			}
			OpenGL.gl.End();
		}

		public override void DrawWireframe()
		{
			this.SetOpenGLColor();
			OpenGL.gl.Begin(OpenGL.GL_LINE_STRIP);
			for(int i=0;i<this.vertices.GetLength(0);i++)
			{
				OpenGL.gl.Vertex3f(this.vertices[i,0],this.vertices[i,1],this.vertices[i,2]);
			}
			OpenGL.gl.End();
		}

		public override void DrawForSelection(Color indexMappedColor)
		{
			OpenGL.gl.Color3ub(indexMappedColor.R,indexMappedColor.G,indexMappedColor.B);
			OpenGL.gl.Begin(OpenGL.GL_LINE_STRIP);
			for(int i=0;i<this.vertices.GetLength(0);i++)
			{
				OpenGL.gl.Vertex3f(this.vertices[i,0],this.vertices[i,1],this.vertices[i,2]);
			}

			OpenGL.gl.End();
		}

		public override EntityStandard Duplicate()
		{
			// The arrays, length and vIndex are copied.
			Polyline newPolyline = new Polyline(this.numVertices,this.color);
			// The constructor allocates fresh arrays, which are then replaced by clones of this
			// polyline's data.
			newPolyline.vertices = (float[,]) this.vertices.Clone();
			newPolyline.vertices2D = (float[,]) this.vertices2D.Clone();
			newPolyline.length = this.length;
			newPolyline.vIndex = this.vIndex;
			return newPolyline;
		}

		public override void AddIgesEntities(ArrayList igesEntities,ref int index)
		{
			openglFramework.Iges.CopiousDataEntity3D copiousDataEntity = 
				new openglFramework.Iges.CopiousDataEntity3D(this.vertices);
			copiousDataEntity.CreateChildren(ref index);
			copiousDataEntity.AssignID(ref index);
			copiousDataEntity.AddToTheList(igesEntities);
		}

		public override void WriteDXF(Dxf dxf,TextWriter tw)
		{
			dxf.WritePOLYLINE(this.vertices,this.color,tw);
		}
	}
}
