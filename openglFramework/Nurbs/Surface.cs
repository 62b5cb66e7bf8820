/*
 * Models a NURBS surface, optionally trimmed, stored as a grid of weighted control points, and
 * renders it through OpenGL display lists. Tessellate drives the work: it samples a uniform (u,v)
 * grid and the points of each trimming loop into static shared buffers, triangulates them with
 * Delaunay, and keeps the triangles whose centroid passes an even-odd test against the loops. It
 * then evaluates positions and normals only for the vertices those triangles use, compacts them
 * into the mesh arrays, sums area and volume, and recompiles the display lists. The Draw methods
 * only replay those lists, so edits to control points, trims, subdivisions or texture appear after
 * the next Tessellate or BuildDisplayLists. InitNurbs must size the static buffers before any
 * tessellation. The mesh also feeds the DXF and binary triangle writers, while the IGES export
 * writes the exact surface with its trimming boundaries.
 */
using System;
using System.Collections;
using System.Drawing;
using openglFramework;
using OpenGL;
using openglFramework.Standard;
using openglFramework.Geometry;
using openglFramework.Iges;

namespace openglFramework.Nurbs
{
	//	Surface is NURBS surface.

	[Serializable]
	public class Surface : NurbsBase
	{	
		/// <summary>
		/// Not serialized, so a deserialized surface starts with no texture and hasTexture false
		/// until ApplyTexture runs again.
		/// </summary>
		[NonSerialized] private Texture texture;
		[NonSerialized] private bool hasTexture;

		/// <summary>
		/// Holds TrimCurve objects; null means untrimmed, a case that Tessellate, BuildDisplayLists
		/// and AddIgesEntities each handle separately. Loops combine by even-odd parity in Inside,
		/// so an outer boundary plus a hole loop leaves the hole empty.
		/// </summary>
		protected ArrayList trimmingCurves;					//	Trimming curves
		protected float[] uKnots, vKnots;					//	Knot vector
		protected int uDegree, vDegree;						//	Surface degree
		/// <summary>
		/// Indexed [row, column, component]; components are homogeneous (x·w, y·w, z·w, w), which
		/// is why every reader divides the first three by component 3.
		/// </summary>
		protected float[,,] ctrlPoints;						//	Control points
		/// <summary>
		/// Passed to GetPolyline for every trimming loop, used for the outer boundary rectangle and
		/// for the texture aspect ratio; both default to 100.
		/// </summary>
		protected float uSpan, vSpan;						//	Dimensions
		protected int uSubdivisions, vSubdivisions;			//	Number of subdivisions along edges
		protected float totalArea;							//	Surface area
		protected float totalVolume;						//	Surface volume
		/// <summary>
		/// Filled by Tessellate: each row is one triangle, three indices into vertices and
		/// vertexNormals after compaction.
		/// </summary>
		public int[,] vIndices;								//	Vertex indices
		/// <summary>
		/// GL display list names; 0 means not generated yet, and BuildDisplayLists then calls
		/// GenLists once and recompiles that same name on later calls. Not serialized, so a
		/// deserialized surface gets fresh names.
		/// </summary>
		[NonSerialized] protected uint drawList;			//	Display list
		[NonSerialized] protected uint drawEdgesList; 		//	Display list for surface edges
		[NonSerialized] protected uint drawForShadowList;	//	Display list for triangles
		[NonSerialized] protected uint drawNormalsList;		//	Display list for normals
		protected int numVertices;							//	Number of vertices computed during tessellation
		protected int numTriangles;							//	Number of triangles computed during tessellation
		protected float[,] vertexNormals;					//	Vertex normals computed during tessellation
		protected float[,] textureCoords;					//	Mapped texture coordinates

		// values used in tessellation
		protected static float[,] delaunayVertices;				
		/// <summary>
		/// Static scratch shared by every Surface: delaunayVertices holds parameter-space samples
		/// from row 1 on (row 0 is never written), dvIndices holds triangles as three vertex rows
		/// from row 1 on, and dvIndex is the next free vertex row. Two tessellations running at
		/// once would overwrite each other.
		/// </summary>
		protected static int[,] dvIndices;
		[NonSerialized] protected static int dvIndex;
		protected static int MaxVertices;
		protected static int MaxTriangles;

		// Methods

		public Surface(System.Drawing.Color color) : base(color) 
		{
			// init default surface
			uSpan = 100.0f;
			// Knots, degrees and control points stay unset here, and every evaluator reads them,
			// so they need assigning before Tessellate or SurfacePoint.
			vSpan = 100.0f;
			uSubdivisions = 10;
			vSubdivisions = 10;
		}
		
		/// <summary>
		/// Stores the given array references directly, so the caller's later edits to them change
		/// this surface; Duplicate clones the arrays before calling this.
		/// </summary>
		public Surface(float[] uKnots, float[] vKnots, int uDegree, int vDegree, float[,,] ctrlPoints, System.Drawing.Color color) : base(color) 
		{
			// init surface with arrays
			this.uKnots = uKnots;
			this.vKnots = vKnots;
			this.uDegree = uDegree;
			this.vDegree = vDegree;
			this.ctrlPoints = ctrlPoints;

			// init default values
			uSpan = 100;
			vSpan = 100;
			uSubdivisions = 10;
			vSubdivisions = 10;
		}

		public int TrimLoops
		{
			get
			{
				// Counts every stored loop, including an outer boundary added automatically by
				// AddCircularHole or AddVerticalSlot.
				return trimmingCurves == null ? 0 : trimmingCurves.Count;
			}
		}

		public float horSpan
		{
			get
			{
				return uSpan;
			}
		}

		public float verSpan
		{
			get
			{
				return vSpan;
			}
		}

		public int horSubdivision
		{
			get
			{
				return uSubdivisions;
			}
			set
			{
				uSubdivisions = value;
				// force immediate tessellation
				Tessellate();
			}
		}

		public int verSubdivision
		{
			get
			{
				return vSubdivisions;
			}
			set
			{
				vSubdivisions = value;
				// force immediate tessellation
				Tessellate();
			}
		}

		public int nTriangles
		{
			get 
			{
				return numTriangles;
			}
		}

		public int nVertices
		{
			get 
			{
				return numVertices;
			}
		}

		[System.ComponentModel.Category("Mass")]
		public float Area 
		{
			get
			{
				return totalArea;
			}
		}

		[System.ComponentModel.Category("Mass")]
		public float Volume 
		{
			get
			{
				return totalVolume;
			}
		}

		public string TextureFilename
		{
			get
			{
				if (hasTexture)
				{
					return texture.Filename;
				}
				// Empty string when no texture has been applied.
				return "";
			}
		}

		public void AddTrimmingCurve(TrimCurve tc)
		{
            // Created lazily, so the null checks elsewhere keep treating the surface as untrimmed
            // until the first loop is added.
            if (trimmingCurves == null)
            {
                trimmingCurves = new ArrayList();
            }
			trimmingCurves.Add(tc);
		}
		
		/// <summary>
		/// Only stores the counts; unlike the horSubdivision and verSubdivision setters, nothing
		/// changes until Tessellate runs.
		/// </summary>
		public void SetSubdivisions(int alongU, int alongV)
		{
			uSubdivisions = alongU;
			vSubdivisions = alongV;
		}
		
		public void SetSpan(float lengthAlongU, float lengthAlongV)
		{
			// New spans reach existing loops only through GetPolyline at the next Tessellate; an
			// outer boundary added earlier keeps the rectangle it was built with.
			uSpan = lengthAlongU;
			vSpan = lengthAlongV;
		}

		public override EntityStandard Duplicate()
		{
			// Knot and control-point arrays hold value types, so Clone copies their numbers and
			// transforming the copy leaves the original alone.
			float[,,] pClone = (float[,,])this.ctrlPoints.Clone();
			float[] uClone = (float[])this.uKnots.Clone();
			float[] vClone = (float[])this.vKnots.Clone();
			Surface dup = new Surface(uClone, vClone, this.uDegree, this.vDegree, pClone, this.color);
			// clone trimming curves
			if (this.trimmingCurves != null)
			{
				// ArrayList.Clone copies only the list, so both surfaces share the same TrimCurve
				// objects.
				dup.trimmingCurves = (ArrayList)this.trimmingCurves.Clone();
			}
			// clone values
			dup.uSubdivisions = this.uSubdivisions;
			dup.vSubdivisions = this.vSubdivisions;
			dup.uSpan = this.uSpan;
			dup.vSpan = this.vSpan;
			// clone if any texture
			dup.hasTexture = this.hasTexture;
			// The Texture object is shared, not copied.
			dup.texture = this.texture;
			// init
			dup.Tessellate();
			return dup;
		}

		public override void ApplyTransform(Geometry.Transformation t)
		{
			// Converts each homogeneous point to Cartesian, transforms it, then multiplies the
			// weight back in, so weights stay unchanged. Example: stored (2,4,6,2) becomes
			// (1,2,3), is transformed, and the result is scaled by 2 again. The mesh and display
			// lists keep the old shape until Tessellate runs.
			int row, col;

			for (col = 0; col < ctrlPoints.GetLength(1); col++)
			{
				for (row = 0; row < ctrlPoints.GetLength(0); row++)
				{
					float w = ctrlPoints[row, col, 3];
					ctrlPoints[row, col, 0] /= w;
					ctrlPoints[row, col, 1] /= w;
					ctrlPoints[row, col, 2] /= w;

					t.Apply( ref ctrlPoints[row, col, 0], 
						 ref ctrlPoints[row, col, 1],
						 ref ctrlPoints[row, col, 2] );

					ctrlPoints[row, col, 0] *= w;
					ctrlPoints[row, col, 1] *= w;
					ctrlPoints[row, col, 2] *= w;
				}
			}
		}

		// specific surface operations

		public void AddCircularHole(float xCenter, float yCenter, float radius, int nSegments)
		{
			// An outer boundary goes in first when no loops exist because Inside keeps a triangle
			// only when an odd number of loops contain it; a lone hole loop would keep only the
			// inside of the hole.
			if (this.trimmingCurves == null)
			{	// add outside boundry first
				AddOuterBoundary();
			}
			TrimCurve tc = new TrimCurve(1);
			tc.Add(new TrimArc(xCenter, yCenter, radius, 360, -360, nSegments));
			AddTrimmingCurve(tc);
		}

		public void AddVerticalSlot(float xCenter, float yCenter, float radius, float length, int nSegments)
		{
			if (this.trimmingCurves == null)
			{	// add outside boundry first
				AddOuterBoundary();
			}
			// Segments in order: a line up the left side, an arc around the top centre at yCenter
			// + length, a line down the right side, then an arc around the bottom centre.
			TrimCurve tc = new TrimCurve(4);
			tc.Add(new TrimLine(xCenter - radius, yCenter, xCenter - radius, yCenter + length, 2));
			tc.Add(new TrimArc(xCenter, yCenter + length, radius, 180, -180, nSegments));
			tc.Add(new TrimLine(xCenter + radius, yCenter + length, xCenter + radius, yCenter, 2));
			tc.Add(new TrimArc(xCenter, yCenter, radius, 360, -180, nSegments));
			AddTrimmingCurve(tc);
		}

		protected void AddOuterBoundary()
		{
			// Rectangle from (0,0) to (uSpan,vSpan), traced counterclockwise with one line per
			// side, using the spans current at this call.
			TrimCurve tc = new TrimCurve(4);
			tc.Add(new TrimLine(0, 0, uSpan, 0, 1));
			tc.Add(new TrimLine(uSpan, 0, uSpan, vSpan, 1));
			tc.Add(new TrimLine(uSpan, vSpan, 0, vSpan, 1));
			tc.Add(new TrimLine(0, vSpan, 0, 0, 1));
			AddTrimmingCurve(tc);
		}

		public override void UpdateRefinement(float chordalErr)
		{
			// chordalErr plays no part; mesh density comes only from the subdivision counts and
			// the trim loops.
			Tessellate();
		}

		public override void DrawForShadow()
		{
			// Replays the bare triangle list with no normals or colour, so the caller's GL state
			// decides its look.
			gl.CallList(this.drawForShadowList);
		}

		public override void DrawForSelection(Color indexMappedColor)
		{
			// draw using mapped color for selection
			gl.Color3ub(	
				indexMappedColor.R, 
				indexMappedColor.G, 
				indexMappedColor.B
				);
			// Uses the same triangle list as shadows, so picking matches the tessellated, trimmed
			// shape.
			gl.CallList(this.drawForShadowList);
		}

		public override void Draw()
		{
			gl.Enable(Gl.GL_LIGHTING);
			if (!this.selected && this.texture != null)
			{	// if texture and not selected draw as white so texture will not be blent with color
				gl.Color3ub(255, 255, 255);
			}
			else
			{	// set color (externaly defined, from surface color or misc)
				this.SetOpenGLColor();
			}
			gl.CallList(this.drawList);
		}

		public override void DrawEdges()
		{	
			// set EDGES color
			gl.Color3ub(0, 0 ,0);
			// The edge list holds either the four parametric borders or the trimming loops mapped
			// into 3D.
			gl.CallList(this.drawEdgesList);
		}

		public override void DrawWireframe()
		{
			// set WIREFRAME color
			this.SetOpenGLColor();
			// Draws the same triangle list as DrawForShadow; any line rendering comes from GL
			// state set before this call.
			gl.CallList(this.drawForShadowList);
		}

		public override void DrawNormals()
		{
			// The list holds vertex pairs without its own glBegin, so a GL_LINES block opened
			// around this call is what turns them into normal lines.
			gl.CallList(this.drawNormalsList);
		}

		public override void DrawControlLines()
		{
			int col;
			int row;
			float w;

			// Two passes over the control net: one strip per column running across the rows, then
			// one strip per row running across the columns, each point divided by its weight.
			for (col = 0; col < ctrlPoints.GetLength(1); col++)
			{
				gl.Begin(Gl.GL_LINE_STRIP);
				for (row = 0; row < ctrlPoints.GetLength(0); row++)
				{
					w = ctrlPoints[row, col, 3];
					gl.Vertex3f(ctrlPoints[row, col, 0] / w, 
						ctrlPoints[row, col, 1] / w, 
						ctrlPoints[row, col, 2] / w);
				}
				gl.End();
			}

			for (row = 0; row < ctrlPoints.GetLength(0); row++)
			{
				gl.Begin(Gl.GL_LINE_STRIP);
				for (col = 0; col < ctrlPoints.GetLength(1); col++)
				{
					w = ctrlPoints[row, col, 3];
					gl.Vertex3f(ctrlPoints[row, col, 0] / w, 
						ctrlPoints[row, col, 1] / w, 
						ctrlPoints[row, col, 2] / w);
				}
				gl.End();
			}
		}
		
		public override void DrawControlPoints()
		{
			int col;
			int row;
			float w;

			// Emits vertices only, with no glBegin or glEnd here, so they join whatever primitive
			// the caller has opened.
			for (col = 0; col < ctrlPoints.GetLength(1); col++)
			{
				for (row = 0; row < ctrlPoints.GetLength(0); row++)
				{
					w = ctrlPoints[row, col, 3];
					gl.Vertex3f(ctrlPoints[row, col, 0] / w, 
						ctrlPoints[row, col, 1] / w, 
						ctrlPoints[row, col, 2] / w);
				}
			}
		}

		public override void FlipNormal()
		{
			// Flips by reversing the control-point order along u and retessellating.
			RevertU();
		}
		
		public void RevertU()
		{
			int q, p, t;
			float[] point = new float[4];
		
			// For each column, swaps rows from both ends toward the middle; with 5 rows it swaps
			// 0↔4 and 1↔3 and leaves row 2 in place.
			for (q = 0; q < this.ctrlPoints.GetLength(1); q++)
			{
				t = this.ctrlPoints.GetLength(0) - 1;
				for (p = 0; p < this.ctrlPoints.GetLength(0) / 2; p++)
				{
					point[0] = ctrlPoints[p,q,0];
					point[1] = ctrlPoints[p,q,1];
					point[2] = ctrlPoints[p,q,2];
					point[3] = ctrlPoints[p,q,3];
					ctrlPoints[p,q,0] = ctrlPoints[t,q,0];
					ctrlPoints[p,q,1] = ctrlPoints[t,q,1];
					ctrlPoints[p,q,2] = ctrlPoints[t,q,2];
					ctrlPoints[p,q,3] = ctrlPoints[t,q,3];
					ctrlPoints[t,q,0] = point[0];
					ctrlPoints[t,q,1] = point[1];
					ctrlPoints[t,q,2] = point[2];
					ctrlPoints[t,q,3] = point[3];
					t--;
				}
			}
			// retessellate
			this.Tessellate();
		}

		public void RevertV()
		{
			int q, p, t;
			float[] point = new float[4];
		
			// Same swap as RevertU, but along the column index within each row.
			for (p = 0; p < this.ctrlPoints.GetLength(0); p++)
			{
				t = this.ctrlPoints.GetLength(1) - 1;
				for (q = 0; q < this.ctrlPoints.GetLength(1) / 2; q++)
				{
					point[0] = ctrlPoints[p,q,0];
					point[1] = ctrlPoints[p,q,1];
					point[2] = ctrlPoints[p,q,2];
					point[3] = ctrlPoints[p,q,3];
					ctrlPoints[p,q,0] = ctrlPoints[p,t,0];
					ctrlPoints[p,q,1] = ctrlPoints[p,t,1];
					ctrlPoints[p,q,2] = ctrlPoints[p,t,2];
					ctrlPoints[p,q,3] = ctrlPoints[p,t,3];
					ctrlPoints[p,t,0] = point[0];
					ctrlPoints[p,t,1] = point[1];
					ctrlPoints[p,t,2] = point[2];
					ctrlPoints[p,t,3] = point[3];
					t--;
				}
			}
			// retessellate
			this.Tessellate();
		}

		protected virtual void UniformSampling()
		{
			// Tessellate: generate uniform pseudo-grid
			int i, j;
			float u, v;

			// Adds (uSubdivisions+1)·(vSubdivisions+1) points across the unit square, row by row
			// along u; with 10 and 10 that is 121 points at steps of 0.1, starting at row dvIndex.
			for (j = 0; j < this.vSubdivisions + 1; j++)
			{
				for (i = 0; i < this.uSubdivisions + 1; i++)
				{
					u = ((float)i) / this.uSubdivisions;
					v = ((float)j) / this.vSubdivisions;
					AddVertex(u , v);
				}
			}
		}

		private void TrimmingPoints(object[] trimmingLoops)
		{
			float u, v;
			int k;

			// forward
			foreach (float[,] polyline in trimmingLoops)
			{
				// Adds every polyline point except the last as a sample, so the triangulation has
				// vertices lying on the trim loops.
				for (k = 0; k < polyline.GetLength(0) - 1; k++)
				{
					u = polyline[k,0];
					v = polyline[k,1];
					AddVertex(u, v);
				}
			}
		}
				
		/// <summary>
		/// Needs InitNurbs to have sized the static buffers for all grid and trim points plus three
		/// super-triangle vertices, and a current GL context for BuildDisplayLists at the end.
		/// </summary>
		public void Tessellate()
		{
			int t0, t1;
			int nvert;
			int ntri;
			int nInside;
			int i, j, k, m, index;
			float[,] vert;
			float[,] normals;
			float[] normal;
			float Xc, Yc;
			float X, Y, W, H;
			float XC, YC;
			bool[] evaluated;
			float[,] der;
			float[] origin, derV, derU;
			int[,] tempIV;
			float[,] txCoord = null;
			float maxSpan = 1.0f;
			object []trimmingLoops = null;
			int numberOfLoops;

			// time measurement
			t0 = Environment.TickCount;

			// reset sample points
			dvIndex = 1;

			// uniform sampling
			this.UniformSampling();
			
			// see if trimming loops are defined
			if (this.trimmingCurves != null)
			{	
				// Each loop becomes one parameter-space polyline; the same array feeds both trim
				// sampling and the inside test below.
				numberOfLoops = 0;
				trimmingLoops = new object[this.trimmingCurves.Count];
				foreach (TrimCurve tc in this.trimmingCurves)
				{
					trimmingLoops[numberOfLoops++] = tc.GetPolyline(uSpan, vSpan);
				}
				// convert from trimming loops into trimming sample points
				TrimmingPoints(trimmingLoops);
			}
			
			// perform Delaunay triangulation calculation	
			ntri = Triangulate(dvIndex - 1);

			// Sized by dvIndex because sample rows run from 1 to dvIndex-1 and row 0 is never
			// used.
			vert = new float[dvIndex, 3];
			normals = new float[dvIndex, 3];
			evaluated = new bool[dvIndex];
			tempIV = new int[ntri + 1, 3];
			if (this.hasTexture)
			{
				// Texture coordinates scale by span over the larger span to keep the aspect ratio:
				// with uSpan 200 and vSpan 100, the point (1,1) maps to (1, 0.5).
				txCoord = new float[dvIndex, 2];
				// max span size
				maxSpan = Math.Max(this.uSpan, this.vSpan);
			}

			// mark all triangles as outside
			for (i = 1; i <= ntri; i++)
			{
				// -1 in column 0 marks a triangle that failed the trim test; kept triangles get
				// their real vertex rows below.
				tempIV[i , 0] = -1;
			}

			nvert = 0;
			nInside = 0;
			for (i = 1; i <= ntri; i++)
			{
				// Triangulate left its triangles in dvIndices rows 1 through ntri.
				j = dvIndices[i , 0];
				k = dvIndices[i , 1];
				m = dvIndices[i , 2];
				XC = delaunayVertices[j , 0];
				YC = delaunayVertices[j , 1];
				X  = delaunayVertices[k , 0];
				Y  = delaunayVertices[k , 1];
				W  = delaunayVertices[m , 0];
				H  = delaunayVertices[m , 1];
				// Only the centroid is tested, so a triangle straddling a loop is kept or dropped
				// whole.
				Xc = (XC+X+W)/3.0f;
				Yc = (YC+Y+H)/3.0f;
				// test inside
				if (trimmingLoops == null || Inside(Xc, Yc, trimmingLoops))
				{
					nInside++;
					tempIV[i , 0] = j;
					tempIV[i , 1] = k;
					tempIV[i , 2] = m;
					// evaluate each vertex only once
					for (t1 = 0; t1 < 3; t1++)
					{
						index = dvIndices[i , t1];
						// evaluated also marks which sample rows become mesh vertices; rows used
						// only by dropped triangles are never evaluated or kept.
						if (!evaluated[index])
						{
							// compute partials
							der = new float[3,3];
							// Row 0 of der is the surface point, row 1 the v derivative and row 2
							// the u derivative, following ComputeFirstDer's k*2+l layout.
							ComputeFirstDer(ctrlPoints.GetLength(0) - 1, ctrlPoints.GetLength(1) - 1,
								this.uDegree, this.vDegree, this.uKnots, this.vKnots, ctrlPoints,
								delaunayVertices[index , 0], 
								delaunayVertices[index , 1], 
								ref der);
							// Do cross product on tangent vectors
							origin = new float[3]{0,0,0};
							derV = new float[3]{der[1,0],der[1,1],der[1,2]};
							derU = new float[3]{der[2,0],der[2,1],der[2,2]};
							normal = Vector.Normal(origin, derV, derU);
							Vector.Normalize(ref normal);
							// assign vertices and normals
							vert[index , 0] = der[0,0];
							vert[index , 1] = der[0,1];
							vert[index , 2] = der[0,2];
							normals[index , 0] = normal[0];
							normals[index , 1] = normal[1];
							normals[index , 2] = normal[2];
							// texture coordinates
							if (this.hasTexture)
							{
								txCoord[index , 0] = delaunayVertices[index , 0] * this.uSpan / maxSpan;
								txCoord[index , 1] = delaunayVertices[index , 1] * this.vSpan / maxSpan;
							}
							evaluated[index] = true;
							nvert++;
						}
					}
				}				
			}
			// prepare final arrays
			this.numTriangles = nInside;
			// Copies the kept triangles in order into a dense array that still holds sample row
			// numbers.
			this.vIndices = new int[this.numTriangles , 3];
			j = 0;
			for (i = 1; i <= ntri; i++)
			{
				if (tempIV[i , 0] != -1)
				{
					this.vIndices[j,0] = tempIV[i , 0];
					this.vIndices[j,1] = tempIV[i , 1];
					this.vIndices[j,2] = tempIV[i , 2];
					j++;
				}
			}
			// compress db
			this.numVertices = nvert;
			// Kept vertices are renumbered densely from 0 in the order of their sample rows.
			this.vertices = new float[numVertices , 3];
			this.vertices2D = new float[numVertices , 2];
			this.vertexNormals = new float[numVertices , 3];
			if (this.hasTexture)
			{
				this.textureCoords = new float[numVertices , 3];
			}
			j = 0;
			for (i = 1; i < dvIndex; i++)
			{
				if (evaluated[i])
				{
					this.vertices[j,0] = vert[i,0];
					this.vertices[j,1] = vert[i,1];
					this.vertices[j,2] = vert[i,2];
					this.vertexNormals[j,0] = normals[i,0];
					this.vertexNormals[j,1] = normals[i,1];
					this.vertexNormals[j,2] = normals[i,2];
					if (this.hasTexture)
					{
						this.textureCoords[j,0] = txCoord[i,0];
						this.textureCoords[j,1] = txCoord[i,1];
					}
					// Rewrites every triangle reference from sample row i to dense index j. Since
					// j counts only earlier evaluated rows, j is always below i, so a rewritten
					// value can never be mistaken for a row handled later. The scan costs vertices
					// times triangles.
					for (k = 0; k < this.numTriangles; k++)
					{
						if (this.vIndices[k,0] == i)
						{
							this.vIndices[k,0] = j;
						}
						if (this.vIndices[k,1] == i)
						{
							this.vIndices[k,1] = j;
						}
						if (this.vIndices[k,2] == i)
						{
							this.vIndices[k,2] = j;
						}
					}
					j++;
				}
			}

			// measure area and volume
			this.totalArea = 0;
			// Sums per-triangle values of the mesh, so the results follow the subdivision counts
			// and trims rather than the exact surface.
			this.totalVolume = 0;
			for (k = 0; k < this.numTriangles; k++)
			{
				float x1 = this.vertices[this.vIndices[k,0],0];
				float y1 = this.vertices[this.vIndices[k,0],1];
				float z1 = this.vertices[this.vIndices[k,0],2];
				float x2 = this.vertices[this.vIndices[k,1],0];
				float y2 = this.vertices[this.vIndices[k,1],1];
				float z2 = this.vertices[this.vIndices[k,1],2];
				float x3 = this.vertices[this.vIndices[k,2],0];
				float y3 = this.vertices[this.vIndices[k,2],1];
				float z3 = this.vertices[this.vIndices[k,2],2];
				this.totalArea += Triangle.Area3D(x1, y1, z1, x2, y2, z2, x3, y3, z3);
				this.totalVolume += Triangle.VolumeUnder(x1, y1, z1, x2, y2, z2, x3, y3, z3);
			}

			// total time measurement
			tessTime = Environment.TickCount - t0;

			// new render lists for surface
			BuildDisplayLists();
		}

		
		public void ApplyTexture(int textureID, string textureFile)
		{
			// hasTexture is read by Tessellate and BuildDisplayLists, so texture coordinates and
			// the textured list appear only after the next Tessellate.
			this.hasTexture = true;
			this.texture = new Texture(textureFile, Texture.sourceType.Resources);
		}

		public void BuildDisplayLists()
		{
			// Each list name is generated once and recompiled in place afterwards; hasTexture
			// chooses between the textured and plain triangle lists.
			if (drawList == 0)
			{	// create new display lists
				drawList = OpenGL.gl.GenLists(1);
			}
			if (hasTexture)
			{
				BuildDrawWithTextureDisplayList();
			}
			else
			{
				BuildDrawDisplayList();
			}

			if (drawEdgesList == 0)
			{	// create new display lists
				drawEdgesList = OpenGL.gl.GenLists(1);
			}
			OpenGL.gl.NewList(drawEdgesList, Gl.GL_COMPILE);
			// Untrimmed edges trace the four parameter borders in one strip. With uSubdivisions
			// and vSubdivisions 2 the points are
			// (0,0),(0.5,0),(1,0),(1,0.5),(1,1),(0.5,1),(0,1),(0,0.5),(0,0); each loop stops
			// before its corner so no point repeats, and the last loop runs down to 0 to close the
			// strip.
			if (this.trimmingCurves == null)
			{
				OpenGL.gl.Begin(Gl.GL_LINE_STRIP);
				// draw U+ edge
				for(int i = 0; i < uSubdivisions; i++)
				{
					float[] temp = SurfacePoint((float)i / uSubdivisions, 0.0f);
					OpenGL.gl.Vertex3fv(temp);
				}
				// draw V+ edge
				for(int i = 0; i < vSubdivisions; i++)
				{
					float[] temp = SurfacePoint(1.0f, (float)i / vSubdivisions);
					OpenGL.gl.Vertex3fv(temp);
				}
				// draw U- edge
				for(int i = uSubdivisions; i > 0; i--)
				{
					float[] temp = SurfacePoint((float)i / uSubdivisions, 1.0f);
					OpenGL.gl.Vertex3fv(temp);
				}
				// draw V- edge
				for(int i = vSubdivisions; i > -1; i--)
				{
					float[] temp = SurfacePoint(0.0f, (float)i / vSubdivisions);
					OpenGL.gl.Vertex3fv(temp);
				}
				OpenGL.gl.End();
			}
			else
			{
				foreach (TrimCurve tc in this.trimmingCurves)
				{	
					// Each loop's parameter polyline is mapped through SurfacePoint and drawn as
					// its own strip.
					float[,] polyLine = tc.GetPolyline(uSpan, vSpan);
					OpenGL.gl.Begin(Gl.GL_LINE_STRIP);
					for (int j = 0; j < polyLine.GetLength(0); j++)
					{
						float[] tempPoint = SurfacePoint(polyLine[j,0], polyLine[j,1]);
						OpenGL.gl.Vertex3fv(tempPoint);
					}
					OpenGL.gl.End();
				}
			}
			OpenGL.gl.EndList();
			
			if (drawForShadowList == 0)
			{	// create new display lists
				drawForShadowList = OpenGL.gl.GenLists(1);
			}
			OpenGL.gl.NewList(drawForShadowList, Gl.GL_COMPILE);
			// Triangles only, with no normals or texture coordinates, for shadows, selection and
			// wireframe.
			OpenGL.gl.Begin(Gl.GL_TRIANGLES);
			for (int i = 0; i < this.numTriangles; i++)
			{
				OpenGL.gl.Vertex3f(vertices[vIndices[i , 0] , 0], vertices[vIndices[i , 0] , 1], vertices[vIndices[i , 0] , 2]);
				OpenGL.gl.Vertex3f(vertices[vIndices[i , 1] , 0], vertices[vIndices[i , 1] , 1], vertices[vIndices[i , 1] , 2]); 
				OpenGL.gl.Vertex3f(vertices[vIndices[i , 2] , 0], vertices[vIndices[i , 2] , 1], vertices[vIndices[i , 2] , 2]); 
			}				
			OpenGL.gl.End();
			OpenGL.gl.EndList();

			// display list for normals
			if (drawNormalsList == 0)
			{	// create new display lists
				drawNormalsList = OpenGL.gl.GenLists(1);
			}
			// Each vertex gives a pair, the vertex and the vertex plus its unit normal, for a line
			// of length 1 when drawn as GL_LINES.
			OpenGL.gl.NewList(drawNormalsList, Gl.GL_COMPILE);
			for (int i = 0; i < this.numVertices; i++)
			{
				OpenGL.gl.Vertex3f(vertices[i , 0], vertices[i , 1], vertices[i , 2]);
				OpenGL.gl.Vertex3f(	vertices[i , 0] + this.vertexNormals[i , 0], 
					vertices[i , 1] + this.vertexNormals[i , 1], 
					vertices[i , 2] + this.vertexNormals[i , 2]); 
			}				
			OpenGL.gl.EndList();
		}

		protected void BuildDrawDisplayList()
		{
			OpenGL.gl.NewList(drawList, Gl.GL_COMPILE);
			// An empty mesh still compiles an empty list, so the list stays callable.
			if (this.numTriangles > 0)
			{
				OpenGL.gl.Begin(Gl.GL_TRIANGLES);
				for (int i = 0; i < this.numTriangles; i++)
				{
					OpenGL.gl.Normal3f(vertexNormals[vIndices[i , 0] , 0],
						vertexNormals[vIndices[i , 0] , 1], vertexNormals[vIndices[i , 0] , 2]);
					OpenGL.gl.Vertex3f(vertices[vIndices[i , 0] , 0], 
						vertices[vIndices[i , 0] , 1], vertices[vIndices[i , 0] , 2]);
					OpenGL.gl.Normal3f(vertexNormals[vIndices[i , 1] , 0],
						vertexNormals[vIndices[i , 1] , 1], vertexNormals[vIndices[i , 1] , 2]);
					OpenGL.gl.Vertex3f(vertices[vIndices[i , 1] , 0], 
						vertices[vIndices[i , 1] , 1], vertices[vIndices[i , 1] , 2]); 
					OpenGL.gl.Normal3f(vertexNormals[vIndices[i , 2] , 0],
						vertexNormals[vIndices[i , 2] , 1], vertexNormals[vIndices[i , 2] , 2]);	
					OpenGL.gl.Vertex3f(vertices[vIndices[i , 2] , 0], 
						vertices[vIndices[i , 2] , 1], vertices[vIndices[i , 2] , 2]); 
				}				
				OpenGL.gl.End();
			}
			OpenGL.gl.EndList();
		}

		protected void BuildDrawWithTextureDisplayList()
		{
			OpenGL.gl.NewList(drawList, Gl.GL_COMPILE);
			if (this.numTriangles > 0)
			{	// bind the texture
				// Texturing is switched on and off inside the list so it does not carry over into
				// other drawing.
				OpenGL.gl.Enable(Gl.GL_TEXTURE_2D);
				OpenGL.gl.BindTexture(Gl.GL_TEXTURE_2D, this.texture.Name);
				OpenGL.gl.Begin(Gl.GL_TRIANGLES);
				for (int i = 0; i < this.numTriangles; i++)
				{
					OpenGL.gl.Normal3f(vertexNormals[vIndices[i , 0] , 0],
						vertexNormals[vIndices[i , 0] , 1], vertexNormals[vIndices[i , 0] , 2]);
					OpenGL.gl.TexCoord2f(this.textureCoords[vIndices[i , 0] , 0], 
						this.textureCoords[vIndices[i , 0] , 1]);
					OpenGL.gl.Vertex3f(vertices[vIndices[i , 0] , 0], 
						vertices[vIndices[i , 0] , 1], vertices[vIndices[i , 0] , 2]);
					OpenGL.gl.Normal3f(vertexNormals[vIndices[i , 1] , 0],
						vertexNormals[vIndices[i , 1] , 1], vertexNormals[vIndices[i , 1] , 2]);
					OpenGL.gl.TexCoord2f(this.textureCoords[vIndices[i , 1] , 0], 
						this.textureCoords[vIndices[i , 1] , 1]);
					OpenGL.gl.Vertex3f(vertices[vIndices[i , 1] , 0], 
						vertices[vIndices[i , 1] , 1], vertices[vIndices[i , 1] , 2]); 
					OpenGL.gl.Normal3f(vertexNormals[vIndices[i , 2] , 0],
						vertexNormals[vIndices[i , 2] , 1], vertexNormals[vIndices[i , 2] , 2]);	
					OpenGL.gl.TexCoord2f(this.textureCoords[vIndices[i , 2] , 0], 
						this.textureCoords[vIndices[i , 2] , 1]);
					OpenGL.gl.Vertex3f(vertices[vIndices[i , 2] , 0], 
						vertices[vIndices[i , 2] , 1], vertices[vIndices[i , 2] , 2]); 
				}				
				OpenGL.gl.End();
				OpenGL.gl.Disable(Gl.GL_TEXTURE_2D);
			}
			OpenGL.gl.EndList();
		}

		public override void LoadTexture(uint[] textureNames)
		{
			// Does nothing when no texture has been applied.
			if (this.texture != null)
			{
				this.texture.Load();
			}
		}
				
		private bool Inside(float x, float y, object[] trimmingLoops)
		{
			// Even-odd rule over all loops: with an outer boundary and one hole, a point in the
			// hole lies in 2 loops and is outside, while a point in the solid part lies in 1 and
			// is inside.
			int sum = 0;

			foreach (float[,] polyline in trimmingLoops)
			{
				sum += InsidePolygon(polyline, x, y) ? 1 : 0;
			}
			return Convert.ToBoolean(sum % 2);
		}

		private bool InsidePolygon(float[,] polygon, float x, float y)
		{
			// Casts a ray toward +x and toggles on each edge crossed. For the square
			// (0,0),(1,0),(1,1),(0,1) and the point (0.5,0.5), the edges crossing y=0.5 meet it at
			// x=1 and x=0; only 0.5 < 1 toggles, so the result is true.
			bool res = false;
			int N = polygon.GetLength(0);
			int j = N - 1;

			for (int i = 0; i < N; i++)
			{
				// The half-open test counts a vertex shared by two edges once and never accepts a
				// horizontal edge, so the division below never has a zero denominator.
				if ((polygon[i,1] <= y && y < polygon[j,1]) || (polygon[j,1] <= y && y < polygon[i,1]))
				{
					if (x < (polygon[j,0] - polygon[i,0]) * (y - polygon[i,1]) / (polygon[j,1] - polygon[i,1]) + polygon[i,0])
					{
						res = !res;
					}
				}
				j = i;
			}
			return res;
		}

		public float[] SurfacePoint(float u, float v)
		{
			// Returns a new 4-element array: the first three entries are the Cartesian point, and
			// entry 3 is 1 after the division by the weight.
			float[] SKL = new float[4];
			// evaluate fast
			SurfacePoint4D(ctrlPoints.GetLength(0) - 1, ctrlPoints.GetLength(1) - 1, 
				this.uDegree, this.vDegree, this.uKnots, this.vKnots, ctrlPoints, u, v, ref SKL);
			return SKL;
		}
		
		public float[] SurfaceNormal(float u, float v)
		{
			// Builds the normal as Tessellate does, from the v and u tangents, scaled to unit
			// length.
			float[,] der = new float[3,3];
			ComputeFirstDer(ctrlPoints.GetLength(0) - 1, ctrlPoints.GetLength(1) - 1,
				this.uDegree, this.vDegree, this.uKnots, this.vKnots, ctrlPoints, u, v, ref der);
			float[] normals = Vector.Normal(
				new float[3]{0,0,0}, 
				new float[3]{der[1,0],der[1,1],der[1,2]}, 
				new float[3]{der[2,0],der[2,1],der[2,2]});
			Vector.Normalize(ref normals);
			return normals;
		}

		private void SurfacePoint4D(	int n, int m,
			int p, int q,
			float[] U, float[] V, float[,,] Pw,
			float u, float v,
			ref float[] S)
		{
			// n and m are the last control-point indices, p and q the degrees. Only the
			// (p+1)·(q+1) control points under the spans containing u and v contribute, 16 for a
			// bicubic surface, summed in homogeneous form.
			float[] Nu = new float[p + 1];
			float[] Nv = new float[q + 1];
			float[] C = new float[4];
			float[] temp = new float[4];

			int uspan = FindSpan(n, p, u, U);
			BasisFuns(uspan, u, p, U, ref Nu);
			int vspan = FindSpan(m, q, v, V);
			BasisFuns(vspan, v, q, V, ref Nv);

			for (int l = 0; l <= q; l++)
			{
				temp[0] = 0.0f;
				temp[1] = 0.0f;
				temp[2] = 0.0f;
				temp[3] = 0.0f;
				for (int k = 0; k <= p; k++)
				{
					temp[0] += Nu[k] * Pw[uspan - p + k, vspan - q + l, 0];
					temp[1] += Nu[k] * Pw[uspan - p + k, vspan - q + l, 1];
					temp[2] += Nu[k] * Pw[uspan - p + k, vspan - q + l, 2];
					temp[3] += Nu[k] * Pw[uspan - p + k, vspan - q + l, 3];
				}
				C[0] += Nv[l] * temp[0];
				C[1] += Nv[l] * temp[1];
				C[2] += Nv[l] * temp[2];
				C[3] += Nv[l] * temp[3];
			}
			for (int i = 0; i < 4; i++)
			{
				// Dividing all four components by C[3] leaves homogeneous space; entry 3 becomes
				// 1.
				S[i] = C[i] / C[3];
			}
		}

		private void ComputeFirstDer(	int n, int m,
			int p, int q,
			float[] U, float[] V, float[,,] Pw,
			float u, float v,
			ref float[,] Skl)
		{
			// B and D are flattened: entry k*(p+1)+l is the k-th derivative of basis function l,
			// with only orders 0 and 1 requested.
			float[] B = new float[(p + 1) * (p + 1)];
			float[] D = new float[(q + 1) * (q + 1)];
			float[,] temp = new float[q + 1, 4];
			float[,] dd = new float[4,4];
			float[] bin = new float[4];
			// bin holds binomial coefficients as bin[n*2+k] for n up to 1, which is all first
			// derivatives need.
			Bin(2, 2, bin);

			int uspan = FindSpan(n, p, u, U);
			DersBasisFuns(uspan, u, p, 1, U, ref B);
			int vspan = FindSpan(m, q, v, V);
			DersBasisFuns(vspan, v, q, 1, V, ref D);

			// dd[k*2+j] is the homogeneous surface differentiated k times in u and j times in v;
			// component 3 carries the weight and its derivatives.
			dd[0 , 0] = 0.0f;
			dd[0 , 1] = 0.0f;
			dd[0 , 2] = 0.0f;
			dd[0 , 3] = 0.0f;
			// derivatives of the homogeneous surface
			for (int k = 0; k <= 1; k++)
			{
				for (int r = 0; r <= q; r++)
				{
					temp[r , 0] = 0.0f;
					temp[r , 1] = 0.0f;
					temp[r , 2] = 0.0f;
					temp[r , 3] = 0.0f;
					for (int l = 0; l <= p; l++)
					{
						temp[r , 0] += B[k * (p + 1) + l] * Pw[uspan - p + l, vspan - q + r, 0];
						temp[r , 1] += B[k * (p + 1) + l] * Pw[uspan - p + l, vspan - q + r, 1];
						temp[r , 2] += B[k * (p + 1) + l] * Pw[uspan - p + l, vspan - q + r, 2];
						temp[r , 3] += B[k * (p + 1) + l] * Pw[uspan - p + l, vspan - q + r, 3];
					}
				}
				for (int j = 0; j <= 1; j++)
				{
					dd[k * 2 + j , 0] = 0.0f;
					dd[k * 2 + j , 1] = 0.0f;
					dd[k * 2 + j , 2] = 0.0f;
					dd[k * 2 + j , 3] = 0.0f;
					for (int i = 0; i <= q; i++)
					{
						dd[k * 2 + j , 0] += D[j * (q + 1) + i] * temp[i , 0];
						dd[k * 2 + j , 1] += D[j * (q + 1) + i] * temp[i , 1];
						dd[k * 2 + j , 2] += D[j * (q + 1) + i] * temp[i , 2];
						dd[k * 2 + j , 3] += D[j * (q + 1) + i] * temp[i , 3];
					}
				}
			}

			// derivatives of the rational surface
			float[] v2 = new float[3];
			float[] v3 = new float[3];
			// Turns homogeneous derivatives into Cartesian ones in the order (0,0), (0,1), (1,0),
			// so Skl[0] exists before the others use it. For (0,1): Skl[1] = (A_v - w_v·Skl[0]) /
			// w. Skl needs at least 3 rows.
			for (int k = 0; k <= 1; k++)
			{
				for (int l = 0; l <= 1 - k; l++)
				{
					v2[0] = dd[k * 2 + l , 0];
					v2[1] = dd[k * 2 + l , 1];
					v2[2] = dd[k * 2 + l , 2];

					for (int j = 1; j <= l; j++)
					{
						v2[0] -= bin[l * 2 + j] * dd[j , 3] * Skl[k * 2 + (l - j) , 0];
						v2[1] -= bin[l * 2 + j] * dd[j , 3] * Skl[k * 2 + (l - j) , 1];
						v2[2] -= bin[l * 2 + j] * dd[j , 3] * Skl[k * 2 + (l - j) , 2];
					}

					for (int i = 1; i <= k; i++)
					{
						v2[0] -= bin[k * 2 + i] * dd[i * 2 , 3] * Skl[(k - i) * 2 + l , 0];
						v2[1] -= bin[k * 2 + i] * dd[i * 2 , 3] * Skl[(k - i) * 2 + l , 1];
						v2[2] -= bin[k * 2 + i] * dd[i * 2 , 3] * Skl[(k - i) * 2 + l , 2];

						v3[0] = 0.0f;
						v3[1] = 0.0f;
						v3[2] = 0.0f;
						for (int j = 1; j <= l; j++)
						{
							v3[0] += bin[l * 2 + j] * dd[i * 2 + j , 3] * Skl[(k - i) * 2 + (l - j) , 0];
							v3[1] += bin[l * 2 + j] * dd[i * 2 + j , 3] * Skl[(k - i) * 2 + (l - j) , 1];
							v3[2] += bin[l * 2 + j] * dd[i * 2 + j , 3] * Skl[(k - i) * 2 + (l - j) , 2];
						}
						v2[0] -= bin[k * 2 + i] * v3[0];
						v2[1] -= bin[k * 2 + i] * v3[1];
						v2[2] -= bin[k * 2 + i] * v3[2];
					}
					// dd[0,3] is the weight at (u,v); dividing by it completes the rational rule.
					Skl[k * 2 + l , 0] = v2[0] / dd[0 , 3];
					Skl[k * 2 + l , 1] = v2[1] / dd[0 , 3];
					Skl[k * 2 + l , 2] = v2[2] / dd[0 , 3];
				}
			}
		}

		private void Bin(int maxn, int maxk, float[] bin)
		{
			// With maxn and maxk both 2 the table ends as [1,0,1,1], the values C(0,0), C(0,1),
			// C(1,0) and C(1,1).
			bin[0] = 1.0f;

			int i;
			for(int k = maxk-1; k > 0; k--)
			{
				bin[k] = 0.0f;
			}

			for(i = 0; i < maxn-1; i++)
			{
				int loc = (i+1) * maxk;
				bin[loc] = 1.0f;
				for(int j = 1; j < maxk; j++)
				{
					if(i+1 < j)
					{
						loc = (i)*maxk + (j);
						bin[loc] = 0.0f;
					}
					else
					{
						loc = (i+1)*maxk + (j);
						int loc1 = (i)*maxk + (j);
						int loc2 = (i)*maxk + (j-1);
						bin[loc] = bin[loc1] + bin[loc2];
					}
				}
			}
		}

		// tesselation static functions

		public static void InitNurbs(int numberOfPoints)
		{
			// delaunayVertices needs room for row 0, every sample and the three super-triangle
			// vertices; dvIndices gets 4·numberOfPoints rows, and Triangulate sizes its edge and
			// flag arrays from MaxTriangles.
			Surface.MaxVertices = numberOfPoints;
			Surface.MaxTriangles = numberOfPoints * 2;

			Surface.delaunayVertices = new float[MaxVertices, 2];
			Surface.dvIndices = new int[MaxTriangles * 2, 3];
		}

		private bool InCircle(	ref float xp, ref float yp,
			ref float x1, ref float y1, 
			ref float x2, ref float y2, 
			ref float x3, ref float y3, 
			ref float xCenter, ref float yCenter,
			ref float radius)
		{
			// Tests point (xp,yp) against the circle through the three corners, found by
			// intersecting perpendicular bisectors; the centre and radius come back through the
			// ref parameters.
			bool inCircle = false;

			// avoid 'NaN' when all points lie on a horizontal line
			const float ToleranceValue = (float)0.000001 ;

			if (Math.Abs(y1-y2) < ToleranceValue && Math.Abs(y2-y3) < ToleranceValue)
			{
				inCircle = false;
				return inCircle;
			}

			float slopeOne, slopeTwo;
			float tempOne, tempTwo;
			float midOneX, midOneY, midTwoX, midTwoY;

			if (Math.Abs(y2 - y1) < ToleranceValue)
			{	// first line is horizontal
				slopeTwo = -(x3-x2)/(y3-y2);
				midTwoX = (x2+x3)/2.0f;
				midTwoY = (y2+y3)/2.0f;
				xCenter = (x2+x1)/2.0f;
				yCenter = slopeTwo*(xCenter-midTwoX)+midTwoY;
			}
			else
			{
				if (Math.Abs(y3 - y2) < ToleranceValue)
				{	// second line is horizontal
					slopeOne = -(x2-x1)/(y2-y1);
					midOneX = (x1+x2)/2.0f;
					midOneY = (y1+y2)/2.0f;
					xCenter = (x3+x2)/2.0f;
					yCenter = slopeOne*(xCenter-midOneX)+midOneY;
				}
				else
				{	// normal computation
					slopeOne = -(x2-x1)/(y2-y1);
					slopeTwo = -(x3-x2)/(y3-y2);
					midOneX = (x1+x2)/2.0f;
					midTwoX = (x2+x3)/2.0f;
					midOneY = (y1+y2)/2.0f;
					midTwoY = (y2+y3)/2.0f;
					tempOne = slopeOne*midOneX;
					tempTwo = slopeTwo*midTwoX;
					xCenter = (tempOne-tempTwo+midTwoY-midOneY)/(slopeOne - slopeTwo);
					yCenter = slopeOne*(xCenter-midOneX)+midOneY;
				}
			}
			// The radius is the distance from the centre to the second corner; squared distances
			// are compared, and a point on the circle counts as inside.
			float dif_X = x2-xCenter;
			float dif_Y = y2-yCenter;
			float distA = dif_X*dif_X + dif_Y*dif_Y;
			radius = (float)Math.Sqrt(distA);
			dif_X = xp-xCenter;
			dif_Y = yp-yCenter;
			float distB = dif_X*dif_X + dif_Y*dif_Y;
			if ( distB <= distA)
			{
				inCircle = true;
			}
			return inCircle;
		}

		private int WhichSide(ref float xp, ref float yp,
			ref float x1, ref float y1, 
			ref float x2, ref float y2)
		{
			// side is the 2D cross product of (x2-x1, y2-y1) and (xp-x1, yp-y1); it is positive
			// when the point is to the left of the directed line in standard axes, which yields
			// -1, and exactly 0 only for exact collinearity.
			float side = (yp - y1) * (x2 - x1) - (y2 - y1) * (xp - x1);
			if (side > 0)
			{
				return -1; //selected point is left
			}
			else
			{		
				if (side == 0)
				{
					return 0; //if selected point is on the line
				}
				else
				{
					return 1; //selected point is right
				}
			}
		}	
				
		public int Triangulate(int nVert)
		{
			// Incremental Delaunay triangulation of delaunayVertices rows 1..nVert. Each point
			// removes every triangle whose circumcircle contains it, keeps the edges of the cavity
			// that are not shared, and joins each of them to the point. Edge rows 1 and 2 hold the
			// endpoints, counted from column 1.
			int[,] edges = new int[3, MaxTriangles * 3];

			int i, j;
			int nedge;
			float minX, maxX;
			float minY, maxY;
			float lenX, lenY, maxLen;
			float midX, midY;
			float p1X, p1Y;
			float p2X, p2Y;
			float p3X, p3Y;
			float xCenter = 0;
			float yCenter = 0;
			float radius = 0;

			minX = float.MaxValue;
			maxX = float.MinValue;
			minY = float.MaxValue;
			maxY = float.MinValue;

			// The bounding box of the samples sets the size of a super-triangle big enough to
			// enclose all of them.
			for (i = 2; i <= nVert; i++)
			{
				if (Surface.delaunayVertices[i, 0] < minX)
				{
					minX = Surface.delaunayVertices[i, 0];
				}
				if (Surface.delaunayVertices[i, 0] > maxX)
				{
					maxX = Surface.delaunayVertices[i, 0];
				}
				if (Surface.delaunayVertices[i, 1] < minY)
				{
					minY = Surface.delaunayVertices[i, 1];
				}
				if (Surface.delaunayVertices[i, 1] > maxY)
				{
					maxY = Surface.delaunayVertices[i, 1];
				}
			}
			lenX = maxX - minX;
			lenY = maxY - minY;
			if (lenX > lenY)
			{
				maxLen = lenX;
			}
			else
			{
				maxLen = lenY;
			}
			midX = (maxX + minX) / 2.0f;
			midY = (maxY + minY) / 2.0f;
			// The three super-triangle vertices go just past the samples. If the box is 0..1 on
			// both axes, maxLen is 1 and the midpoint is (0.5,0.5), giving (-1.5,-0.5), (0.5,2.5)
			// and (2.5,-0.5).
			Surface.delaunayVertices[nVert + 1, 0] = midX - (2 * maxLen);
			Surface.delaunayVertices[nVert + 1, 1] = midY - (1 * maxLen);
			Surface.delaunayVertices[nVert + 2, 0] = midX;
			Surface.delaunayVertices[nVert + 2, 1] = midY + (2 * maxLen);
			Surface.delaunayVertices[nVert + 3, 0] = midX + (2 * maxLen);
			Surface.delaunayVertices[nVert + 3, 1] = midY - (1 * maxLen);

			// Triangulation starts from the super-triangle alone in row 1; nd1 counts the live
			// triangles.
			Surface.dvIndices[1, 0] = nVert + 1;
			Surface.dvIndices[1, 1] = nVert + 2;
			Surface.dvIndices[1, 2] = nVert + 3;

			bool[] isBad = new bool[MaxTriangles];
			isBad[1] = false;
			int nd1 = 1;

			for (i = 1; i <= nVert; i++)
			{
				nedge = 0;
				j = 0;
				// A removed triangle is overwritten by the last live one, and j steps back so the
				// moved triangle is tested too.
				do
				{
					j++;
					if (!isBad[j])
					{
						p1X = Surface.delaunayVertices[i, 0];
						p1Y = Surface.delaunayVertices[i, 1];
						p2X = Surface.delaunayVertices[dvIndices[j, 0], 0];
						p2Y = Surface.delaunayVertices[dvIndices[j, 0], 1];
						p3X = Surface.delaunayVertices[dvIndices[j, 1], 0];
						p3Y = Surface.delaunayVertices[dvIndices[j, 1], 1];
						float p4X = Surface.delaunayVertices[dvIndices[j, 2], 0];
						float p4Y = Surface.delaunayVertices[dvIndices[j, 2], 1];
 
						if(this.InCircle(ref p1X, ref p1Y, 
							ref p2X, ref p2Y, 
							ref p3X, ref p3Y, 
							ref p4X, ref p4Y, 
							ref xCenter, ref yCenter, ref radius))						
						{
							edges[1, nedge+1] = dvIndices[j, 0];
							edges[2, nedge+1] = dvIndices[j, 1];
							edges[1, nedge + 2] = dvIndices[j, 1];
							edges[2, nedge + 2] = dvIndices[j, 2];
							edges[1, nedge + 3] = dvIndices[j, 2];
							edges[2, nedge + 3] = dvIndices[j, 0];
							nedge = nedge + 3;
							dvIndices[j, 0] = dvIndices[nd1, 0];
							dvIndices[j, 1] = dvIndices[nd1, 1];
							dvIndices[j, 2] = dvIndices[nd1, 2];
							isBad[j] = isBad[nd1];
							j--;
							nd1--;
						}
					}
				}
				while (!(j >= nd1));
			

				// Edges shared by two removed triangles appear twice in opposite directions; both
				// copies are zeroed. Zero works as a marker because vertex rows start at 1.
				for (j = 1; j <= nedge - 1; j++)
				{
					if (edges[1, j] != 0 && edges[2, j] != 0)
					{
						for (int k = j + 1; k <= nedge; k++)
						{
							if (edges[1, k] != 0 && edges[2, k] != 0)
							{
								if (edges[1, j] == edges[2, k] && edges[2, j] == edges[1, k])
								{
									edges[1, j] = 0;
									edges[2, j] = 0;
									edges[1, k] = 0;
									edges[2, k] = 0;
								}
							}
						}
					}
				}

				// Each remaining cavity edge plus point i forms a new triangle appended at the
				// end.
				for (j = 1; j <= nedge; j++)
				{
					if (edges[1, j] != 0 && edges[2, j] != 0)
					{
						nd1++;
						Surface.dvIndices[nd1, 0] = edges[1, j];
						Surface.dvIndices[nd1, 1] = edges[2, j];
						Surface.dvIndices[nd1, 2] = i;
						isBad[nd1] = false;
					}
				}
			}
			// Drops every triangle touching a super-triangle vertex (rows above nVert), again by
			// swapping in the last triangle; the return value is the number of triangles left.
			j = 0;
			do
			{
				j++;
				if ((Surface.dvIndices[j, 0] > nVert) || (Surface.dvIndices[j, 1] > nVert) || (Surface.dvIndices[j, 2] > nVert))
				{
					Surface.dvIndices[j, 0] = Surface.dvIndices[nd1, 0];
					Surface.dvIndices[j, 1] = Surface.dvIndices[nd1, 1];
					Surface.dvIndices[j, 2] = Surface.dvIndices[nd1, 2];
					j--;
					nd1--;
				}
			}
			while (!(j >= nd1));
			return nd1;
		}

		protected void AddVertex(float x, float y)
		{
			// No capacity check beyond the array bounds; more samples than InitNurbs allowed end
			// in an IndexOutOfRangeException.
			Surface.delaunayVertices[dvIndex, 0] = x;
			Surface.delaunayVertices[dvIndex, 1] = y;
			dvIndex++;
		}
		
		// Iges
		public override void AddIgesEntities(ArrayList igesEntities, ref int index)
		{
			// Both closed flags always stay false.
			bool isClosedU = false;
			bool isClosedV = false;
			bool isPolynomial = true;
			// isPolynomial stays true only when every weight equals the first one, and it is
			// written as 1. IGES entity 128 uses 1 to mean polynomial.
			float W = ctrlPoints[0,0,3];
			for (int q = 0; q < this.ctrlPoints.GetLength(1); q++)
			{
				for (int p = 0; p < this.ctrlPoints.GetLength(0) ; p++)
				{
					if (this.ctrlPoints[p, q, 3] != W)
					{
						isPolynomial = false;
					}
				}
			}

			RationalBSplineSurface surface;
			// Trimmed and untrimmed surfaces call different constructors, passing either the fixed
			// string or the surface colour.
			if (this.trimmingCurves != null)
			{
				surface = new RationalBSplineSurface(
					this.uKnots,
					this.vKnots,
					this.uDegree,
					this.vDegree,
					this.ctrlPoints,
					0,
					isClosedU,
					isClosedV,
					System.Convert.ToInt32(isPolynomial),
					false,
					false,
					"01010000");
			}
			else
			{
				surface = new RationalBSplineSurface(
					this.uKnots,
					this.vKnots,
					this.uDegree,
					this.vDegree,
					this.ctrlPoints,
					0,
					isClosedU,
					isClosedV,
					System.Convert.ToInt32(isPolynomial),
					false,
					false,
					this.color);
			}
			// Children, ID, then list, in that order; the boundaries below reference
			// surface.EntityID, so the surface gets its ID first.
			surface.CreateChildren(ref index);
			surface.AssignID(ref index);
			surface.AddToTheList(igesEntities);

			if (this.trimmingCurves != null)
			{
				// create and add boundry entities
				int[] trimmingIndexes = new int[this.trimmingCurves.Count];
				for (int i = 0; i < this.trimmingCurves.Count; i++)
				{
					TrimCurve tc = (TrimCurve)this.trimmingCurves[i];
					// Each loop becomes a boundary entity pointing at the surface and carrying the
					// spans used to scale its polyline.
					Iges.Entity boundry = new BoundaryEntity(surface.EntityID, this, tc, uSpan, vSpan);
					boundry.CreateChildren(ref index);
					boundry.AssignID(ref index);
					boundry.AddToTheList(igesEntities);
					// store pointer
					trimmingIndexes[i] = boundry.EntityID;
				}
				// finally assign boundry to surface
				BoundedSurfaceEntity surf = new BoundedSurfaceEntity(surface.EntityID, trimmingIndexes, this.color);
				// The bounded surface links the base surface to the IDs of all its boundary
				// entities.
				surf.CreateChildren(ref index);
				surf.AssignID(ref index);
				surf.AddToTheList(igesEntities);
			}			
		}

		public override int NumberOfTriangles()
		{
			return numTriangles;
		}

		public override void WriteBinaryIXLATO(System.IO.BinaryWriter bw)
		{
			// loop through triangles and write to output file
			for (int i = 0; i < numTriangles; i++)
			{
				// Writes the current mesh as separate triangles, each with the surface colour.
				Triangle temp = new Triangle(
					vertices[vIndices[i, 0], 0], vertices[vIndices[i, 0], 1], vertices[vIndices[i, 0], 2],
					vertices[vIndices[i, 1], 0], vertices[vIndices[i, 1], 1], vertices[vIndices[i, 1], 2],
					vertices[vIndices[i, 2], 0], vertices[vIndices[i, 2], 1], vertices[vIndices[i, 2], 2],
					this.color);
				temp.WriteBinaryIXLATO(bw);
			}
		}

		public override void WriteDXF(Dxf dxf, System.IO.TextWriter tw)
		{
			// loop through triangles and write to output file
			for (int i = 0; i < numTriangles; i++)
			{
				// Same per-triangle export as WriteBinaryIXLATO, in DXF form.
				Triangle temp = new Triangle(
					vertices[vIndices[i, 0], 0], vertices[vIndices[i, 0], 1], vertices[vIndices[i, 0], 2],
					vertices[vIndices[i, 1], 0], vertices[vIndices[i, 1], 1], vertices[vIndices[i, 1], 2],
					vertices[vIndices[i, 2], 0], vertices[vIndices[i, 2], 1], vertices[vIndices[i, 2], 2],
					this.color);
				temp.WriteDXF(dxf, tw);
			}
		}

		public override void UpdateDisplayLists() 
		{
			// Recompiles the lists from the existing mesh without retessellating.
			BuildDisplayLists();
		}
		
		public bool ProjectOn(float[] p, ref float u, ref float v, int maxI)
		{
			// Iterates from the starting (u,v) for at most maxI steps, each time solving a
			// least-squares system built from dot products of p minus the evaluated point with the
			// derivative vectors, and adding the solution to u and v.
			int i = 0;
			float[] S_u = new float[3];
			float[] S_v = new float[3];
			float[] S_uu;
			float temp;
			double[,] A = new double[6,2];
			double[,] B = new double[6,1];
			double[,] C = new double[2,1];

			while (i < maxI)
			{
				// Keeps u and v inside the knot range before every evaluation.
				MU.limitRange(uKnots[0],ref u,uKnots[this.uKnots.Length-1]);
				MU.limitRange(vKnots[0],ref v,vKnots[this.vKnots.Length-1]);

				float[,] sur = new float[3,3];
				this.ComputeFirstDer(ctrlPoints.GetLength(0) - 1, ctrlPoints.GetLength(1) - 1,
							this.uDegree, this.vDegree, this.uKnots, this.vKnots, ctrlPoints, u, v, ref sur);
				// S_u receives row 0 of ComputeFirstDer (the point), S_v row 1 (the v derivative)
				// and S_uu row 2 (the u derivative).
				S_u[0] = sur[0,0];
				S_u[1] = sur[0,1];
				S_u[2] = sur[0,2];
				S_v[0] = sur[1,0];
				S_v[1] = sur[1,1];
				S_v[2] = sur[1,2];
				S_uu = new float[3]{sur[2,0], sur[2,1], sur[2,2]};

				temp = Vector.Dot(S_v, S_v);
				// Each equation is written into three rows of the 6×2 system.
				A[0,0] = temp;
				A[1,0] = temp;
				A[2,0] = temp;
				temp = Vector.Dot(S_v, S_uu);
				A[0,1] = temp;
				A[1,1] = temp;
				A[2,1] = temp;
				temp = Vector.Dot(S_uu, S_v);
				A[3,0] = temp;
				A[4,0] = temp;
				A[5,0] = temp;
				temp = Vector.Dot(S_uu, S_uu);
				A[3,1] = temp;
				A[4,1] = temp;
				A[5,1] = temp;
				temp = Vector.Dot(Vector.Subtract(p, S_u), S_v);
				B[0,0] = temp;
				B[1,0] = temp;
				B[2,0] = temp;
				temp = Vector.Dot(Vector.Subtract(p, S_u), S_uu);
				B[3,0] = temp;	
				B[4,0] = temp;	
				B[5,0] = temp;	
				// use SVD to find solution
				SVDMatrix svd = new SVDMatrix(A);
				// A zero result from solve ends the search with false.
				if (svd.solve(B, ref C, 0.0) == 0) // if can't find any solution
				{
					return false;
				}
				// obtain solution
				svd.solve(B, ref C, 0.0);
				// Succeeds only when the correction is exactly zero.
				if (C[0 , 0] == 0.0 && C[1, 0] == 0.0)
				{
					return true;
				}
				u += (float)C[0 , 0];
				v += (float)C[1 , 0];
				i++;
			}
			// maxI steps without an exact zero correction return false, leaving u and v at their
			// last values.
			return false;
		}
		
		private float PointPointDistance(float[] first, float[] second)
		{
			// Euclidean distance between two 3D points.
			return (float)Math.Sqrt((second[0] - first[0]) * (second[0] - first[0]) + (second[1] - first[1]) * (second[1] - first[1]) +
				(second[2] - first[2]) * (second[2] - first[2]));
		}
	}
}
