/*
 * Holds a triangle mesh in indexed arrays, fills them from OBJ-style text lines or through Add
 * calls, computes lighting normals in one of three modes, and compiles OpenGL display lists to
 * draw it. Loading runs in two passes. The Increase counters size the mesh, AllocateMemory or the
 * Allocate methods create the arrays, and the Read or Add methods fill them through write cursors.
 * CalculateNormals must run before BuildDisplayLists, because the draw list reads faceNormals,
 * vertexNormals and nIndices for the current mode. BuildDisplayLists also sums area and volume,
 * and Weld, when enabled, merges close vertices before normals are computed.
 */
using System;
using System.Windows.Forms;
using System.ComponentModel;
using System.Drawing;
using System.IO;
using System.Collections;

namespace openglFramework.Standard
{
    [Serializable]
    public class MeshSmooth : EntityProfessional
    {
        /// <summary>
        /// Selects how normals are made: None uses one face normal per triangle, Averaged uses one
        /// normal per vertex, and AveragedByAngle gives each triangle corner its own normal slot
        /// through nIndices.
        /// </summary>
        public enum normalAveragingType { None, Averaged, AveragedByAngle };

        /// <summary>
        /// Changing this field alone leaves the normal arrays in the layout of the old mode; the
        /// NormalsAveraging setter recomputes them and rebuilds the lists.
        /// </summary>
        private normalAveragingType normalAveragingMode;
        /// <summary>
        /// Held in degrees; CalculateAveragedNormalsByAngle converts it with PI/180 and compares
        /// face normal dot products against its cosine.
        /// </summary>
        protected float smoothingAngle;
        protected bool weld;
        /// <summary>
        /// Used by Weld as a per-component tolerance, so two vertices merge when x, y and z each
        /// differ by less than it.
        /// </summary>
        protected float weldThreshold;
        
        /// <summary>
        /// Its meaning depends on the last step that set it: the count of parsed normals while
        /// loading, numVertices after Averaged, and the number of distinct slots after
        /// AveragedByAngle.
        /// </summary>
        protected int numNormals;
        protected int numVertices;
        protected int numTexCoords;
        protected int numTriangles;
        /// <summary>
        /// Write cursors for the Read and Add methods. They are NonSerialized, so they come back as
        /// zero after deserialization.
        /// </summary>
        [NonSerialized] protected int vIndex;
        [NonSerialized]protected int nIndex;
        [NonSerialized]protected int tIndex;
        [NonSerialized]protected int tcIndex;

        protected string name;
        /// <summary>
        /// Indexed by vertex in Averaged mode and by slot from nIndices in AveragedByAngle mode.
        /// </summary>
        protected float[,] vertexNormals;
        /// <summary>
        /// One unit normal per triangle, filled by CalculateNormalsWithoutAveraging;
        /// AveragedByAngle also fills it before it builds its slots.
        /// </summary>
        protected float[,] faceNormals;
        /// <summary>
        /// One (u, v) pair per vertex, looked up by vertex index while drawing and compacted along
        /// with the vertices by WeldVertices.
        /// </summary>
        protected float[,] textureCoords;
        /// <summary>
        /// Zero-based indices into vertices, three per triangle; ReadTriangle converts the
        /// one-based indices of the text form.
        /// </summary>
        public int[,] vIndices; //numTriangles X 3
        /// <summary>
        /// Per-corner indices into vertexNormals; only the AveragedByAngle draw path reads them.
        /// </summary>
        public int[,] nIndices; //numTriangles X 3

        /// <summary>
        /// Sums written by BuildDisplayLists; they read zero until that method has run.
        /// </summary>
        protected float totalArea;
        protected float totalVolume;

        /// <summary>
        /// OpenGL list names, where zero means no list has been generated yet. They are
        /// NonSerialized, so a deserialized mesh generates fresh names on its next build.
        /// </summary>
        [NonSerialized]protected uint drawList;
        [NonSerialized]protected uint drawForShadowList;
        private bool hasTexture;
        private uint textureName;

        #region Properties
        public int nTriangles { get { return numTriangles; } }
        public int nVertices { get { return numVertices; } }
        public int nTexCoords { get { return numTexCoords; } }
        public int nNormals { get { return numNormals; } }
        public string Name { set { name = value; } get { return name;} }
        /// <summary>
        /// Setting this recomputes the normals and recompiles both display lists at once, so the
        /// geometry must be loaded and an OpenGL context must be current.
        /// </summary>
        public normalAveragingType NormalsAveraging { 
            set { 
                normalAveragingMode = value; 
                CalculateNormals();               
                BuildDisplayLists();
            } 
            get { 
                return normalAveragingMode; 
            } 
        }

        public bool Welded { get { return weld; } }
        public float WeldThresold { get { return weldThreshold; } }
        /// <summary>
        /// Setting this recomputes the normals for the current mode and recompiles the display
        /// lists; only the by-angle mode uses the angle.
        /// </summary>
        public float SmoothingAngle { 
            set { 
                smoothingAngle = value;
                CalculateNormals();
                BuildDisplayLists();            
            } 
            get { 
                return smoothingAngle; 
            } 
        }

        /// <summary>
        /// True once the triangle cursor has reached the declared count, which means every triangle
        /// line has been read or added.
        /// </summary>
        [Browsable(false)]
        public bool IsCompleted {
            get {
                return (numTriangles == tIndex);
            }
        }

        public bool HasTexture { get { return hasTexture; } }
        
        #endregion

        #region Mass
        
        [CategoryAttribute("Mass")]
        public float Area { get { return totalArea; } }
        [CategoryAttribute("Mass")]
        public float Volume { get { return totalVolume; } }
        #endregion

        #region Constructors, Destructors
        /// <summary>
        /// Starts with by-angle smoothing at 89 degrees and welding off. The 89-degree cosine is
        /// about 0.0175, so neighbouring faces are averaged unless they meet at roughly a right
        /// angle or sharper.
        /// </summary>
        public MeshSmooth()
        {
            vIndex = 0;
            tIndex = 0;
            nIndex = 0;
            tcIndex = 0;
            normalAveragingMode = normalAveragingType.AveragedByAngle;
            smoothingAngle = 89;
            weld = false;
            weldThreshold = 0.01f;
            color = Color.Bisque;
        }

        /// <summary>
        /// Same defaults as the parameterless constructor, except that the mode, the weld flag and
        /// the colour come from the caller; the colour is passed to the base constructor.
        /// </summary>
        public MeshSmooth(normalAveragingType nat, bool weld, Color color) : base(color)
        {
            vIndex = 0;
            tIndex = 0;
            nIndex = 0;
            tcIndex = 0;
            normalAveragingMode = nat;
            smoothingAngle = 89;
            this.weld = weld;
            weldThreshold = 0.01f;
        }
        #endregion

        #region Assembly
        /// <summary>
        /// Expects "v x y z" with single spaces between the values, with a point as the decimal
        /// separator whatever the culture.
        /// </summary>
        public void ReadVertex(string line)
        {
            // TrimStart strips every leading 'v' or space, so "v 1.5 -2 3" becomes "1.5 -2 3". The
            // minus sign stays, because only those two characters are removed.
            string s = line.TrimStart(new char[] { 'v', ' '});

            // The first two spaces split the three numbers. With "1.5 -2 3", index is 3 and
            // lastIndex is 6.
            int index = s.IndexOf(' ');
            int lastIndex = s.IndexOf(' ', index + 1);
            
            //Read vertex coordinates:
            float xValue = float.Parse(s.Substring(0, index), System.Globalization.CultureInfo.InvariantCulture);
            float yValue = float.Parse(s.Substring(index + 1, lastIndex - index - 1), System.Globalization.CultureInfo.InvariantCulture);
            // Substring(lastIndex) keeps the leading space, which float.Parse accepts by default
            // as leading white space.
            float zValue = float.Parse(s.Substring(lastIndex), System.Globalization.CultureInfo.InvariantCulture);

            // Writes into the array sized by AllocateMemory or AllocateVertices, so one of them
            // must run before the first call.
            vertices[vIndex, 0] = xValue;
            vertices[vIndex, 1] = yValue;
            vertices[vIndex, 2] = zValue;

            vIndex++;
        }

        public void ReadNormal(string line)
        {
            // Strips the leading "vn" and spaces, then parses the same way as ReadVertex.
            string s = line.TrimStart(new char[] { 'v', 'n', ' ' });
            int index = s.IndexOf(' ');
            int lastIndex = s.IndexOf(' ', index + 1);

            //Read normal coordinates:
            float nxValue = float.Parse(s.Substring(0, index), System.Globalization.CultureInfo.InvariantCulture);
            float nyValue = float.Parse(s.Substring(index + 1, lastIndex - index - 1), System.Globalization.CultureInfo.InvariantCulture);
            float nzValue = float.Parse(s.Substring(lastIndex), System.Globalization.CultureInfo.InvariantCulture);

            // Stores in read order; nIndices from ReadTriangle point into these rows.
            vertexNormals[nIndex, 0] = nxValue;
            vertexNormals[nIndex, 1] = nyValue;
            vertexNormals[nIndex, 2] = nzValue;

            nIndex++;
        }

        public void ReadTriangle(string line, int vOffset, int nOffset)
        {
            // Each of the first three space-separated tokens is a corner such as "7", "7/2",
            // "7//4" or "7/2/4"; any token past the third is not read.
            string s = line.TrimStart(new char[] { 'f', ' ' });

            int index1 = s.IndexOf(' ');
            int index2 = s.IndexOf(' ', index1 + 1);
            int index3 = s.IndexOf(' ', index2 + 1);

            // v, t and n are passed by reference to every ReadTriplet call, and each call writes
            // only the parts its token contains.
            int v = 0, t = 0, n = 0;
            string stemp;
            
            stemp = s.Substring(0, index1);
            ReadTriplet(stemp, ref v, ref t, ref n);
            // Text indices are one-based and can count across the whole file, so subtracting 1 and
            // the offset gives a local zero-based index. For example, token "5/1/3" with vOffset 4
            // stores vertex 0.
            vIndices[tIndex, 0] = v - 1 - vOffset;
            // Normal indices are stored only when normals were counted, because AllocateMemory
            // creates nIndices only in that case.
            if (numNormals > 0)
            {
                nIndices[tIndex, 0] = n - 1 - nOffset;
            }

            stemp = s.Substring(index1 + 1, index2 - index1 - 1);
            ReadTriplet(stemp, ref v, ref t, ref n);
            vIndices[tIndex, 1] = v - 1 - vOffset;
            if (numNormals > 0)
            {
                nIndices[tIndex, 1] = n - 1 - nOffset;
            }

            // index3 is -1 when the third token ends the line, so the rest of the string is taken;
            // a trailing space or a fourth token ends it earlier.
            if (index3 != -1)
            {
                stemp = s.Substring(index2 + 1, index3 - index2 - 1);
            }
            else
            {
                stemp = s.Substring(index2 + 1);
            }
            ReadTriplet(stemp, ref v, ref t, ref n);
            vIndices[tIndex, 2] = v - 1 - vOffset;
            if (numNormals > 0)
            {
                nIndices[tIndex, 2] = n - 1 - nOffset;
            }

            tIndex++;
        }

        /// <summary>
        /// Picks the form by its slashes. A "//" means vertex and normal; two slashes mean vertex,
        /// texture and normal; one slash means vertex and texture; none means vertex only.
        /// </summary>
        private void ReadTriplet(string s, ref int v, ref int t, ref int n)
        {
            if (s.Contains("//"))
            {
                int pos = s.IndexOf('/');
                // In the "v//n" form the second slash sits right after the first, so the normal
                // starts two characters past pos. For "12//7" pos is 2 and n is parsed from "7".
                int secondSlash = pos + 1;

                v = int.Parse(s.Substring(0, pos));
                n = int.Parse(s.Substring(secondSlash + 1));
            }
            else
            {
                if (CountSlashes(s) == 2)
                {
                    int firstSlash = s.IndexOf('/');
                    int secondSlash = s.IndexOf('/', (firstSlash + 1));

                    v = int.Parse(s.Substring(0, firstSlash));
                    t = int.Parse(s.Substring(firstSlash + 1, secondSlash - firstSlash - 1));
                    n = int.Parse(s.Substring(secondSlash + 1));
                }
                else
                {
                    if (CountSlashes(s) == 1)
                    {
                        int pos = s.IndexOf('/');

                        v = int.Parse(s.Substring(0, pos));
                        t = int.Parse(s.Substring(pos + 1));
                    }
                    else
                    {
                        v = int.Parse(s);
                    }
                }
            }
        }

        private int CountSlashes(string s)
        {
            int count = 0;
            foreach (char c in s)
            {
                if (c == '/') count++;
            }

            return count;
        }

        /// <summary>
        /// The Increase counters are the sizing pass: a caller bumps one per matching line before
        /// AllocateMemory sizes the arrays from them.
        /// </summary>
        public void IncreaseNumTriangles()
        {
            numTriangles++;
        }

        public void IncreaseNumVertices()
        {
            numVertices++;
        }

        public void IncreaseNumNormals()
        {
            numNormals++;
        }

        public void IncreaseNumTexCoords()
        {
            numTexCoords++;
        }

        public void SetMaterial(MeshSmoothMaterial mat)
        {
            // Diffuse components in the 0 to 1 range are scaled to bytes with truncation, so 0.5
            // gives 127. Color.FromArgb throws when a result falls outside 0 to 255.
            color = Color.FromArgb(255, (int)(mat.diffuse[0] * 255), (int)(mat.diffuse[1] * 255), (int)(mat.diffuse[2] * 255));

            // A textured material switches BuildDisplayLists to the textured list, which binds
            // this texture name.
            if (mat.texture != null)
            {
                hasTexture = true;
                textureName = mat.texture.Name;
            }
        }

        /// <summary>
        /// Sizes the arrays from the counts gathered by the Increase methods. nIndices exists only
        /// when normals were counted, which matches the guard in ReadTriangle.
        /// </summary>
        public virtual void AllocateMemory()
        {
            vertices = new float[numVertices, 3];
            vertices2D = new float[numVertices, 2];
           
            if (numNormals > 0)
            {
                vertexNormals = new float[numNormals, 3];
                nIndices = new int[numTriangles, 3];
            }

            vIndices = new int[numTriangles, 3];
        }

        /// <summary>
        /// Part of the direct-build path with AddVertex. It resets both the vertex and the normal
        /// cursors.
        /// </summary>
        public virtual void AllocateVertices(int numVertices)
        {
            this.numVertices = numVertices;
            vertices = new float[numVertices, 3];
            vertices2D = new float[numVertices, 2];

            vIndex = 0;
            nIndex = 0;
        }

        public virtual void AllocateTextureCoords(int numTexCoords)
        {
            this.numTexCoords = numTexCoords;

            textureCoords = new float[numTexCoords, 2];

            tcIndex = 0;
        }

        /// <summary>
        /// Allocates only vIndices, so a mesh built this way has no per-corner normal indices until
        /// CalculateAveragedNormalsByAngle creates them.
        /// </summary>
        public virtual void AllocateTriangles(int numTriangles)
        {
            this.numTriangles = numTriangles;

            vIndices = new int[numTriangles, 3];

            tIndex = 0;
        }

        public void AddVertex(float x, float y, float z)
        {
            vertices[vIndex, 0] = x;
            vertices[vIndex, 1] = y;
            vertices[vIndex, 2] = z;

            vIndex++;
        }

        public void AddTriangle(int v1, int v2, int v3)
        {
            vIndices[tIndex, 0] = v1;
            vIndices[tIndex, 1] = v2;
            vIndices[tIndex, 2] = v3;

            tIndex++;
        }

        public void AddTextureCoords(float u, float v)
        {
            textureCoords[tcIndex, 0] = u;
            textureCoords[tcIndex, 1] = v;

            tcIndex++;
        }
        #endregion

        #region Geometry and calculations

        /// <summary>
        /// Rebuilds faceNormals from the current vertex positions, so positions moved since the
        /// last call are picked up.
        /// </summary>
        public void CalculateNormalsWithoutAveraging()
        {
            faceNormals = new float[numTriangles, 3];

            for (int i = 0; i < numTriangles; i++)
            {
                // Each corner is copied into a short array because the Geometry.Vector helpers
                // take float[] arguments.
                float[] v1 = new float[3] { vertices[vIndices[i, 0], 0], vertices[vIndices[i, 0], 1], vertices[vIndices[i, 0], 2] };
                float[] v2 = new float[3] { vertices[vIndices[i, 1], 0], vertices[vIndices[i, 1], 1], vertices[vIndices[i, 1], 2] };
                float[] v3 = new float[3] { vertices[vIndices[i, 2], 0], vertices[vIndices[i, 2], 1], vertices[vIndices[i, 2], 2] };

                float[] n = Geometry.Vector.Normal(v1, v2, v3);
                Geometry.Vector.Normalize(ref n);
                
                faceNormals[i, 0] = n[0];
                faceNormals[i, 1] = n[1];
                faceNormals[i, 2] = n[2];
            }
        }
        #endregion

        #region Drawing
        /// <summary>
        /// Lighting is enabled here because the draw list carries normals. The colour comes from
        /// SetOpenGLColor, since the list itself sets none.
        /// </summary>
        public override void Draw()
        {
            OpenGL.gl.Enable(OpenGL.gl.GL_LIGHTING);
            
            SetOpenGLColor();

            OpenGL.gl.CallList(drawList);
        }

        /// <summary>
        /// Edges and wireframe replay the positions-only list with the entity colour.
        /// </summary>
        public override void DrawEdges()
        {
            SetOpenGLColor();

            OpenGL.gl.CallList(drawForShadowList);
        }

        public override void DrawWireframe()
        {
            SetOpenGLColor();

            OpenGL.gl.CallList(drawForShadowList);
        }

        public override void DrawForShadow()
        {
            OpenGL.gl.CallList(drawForShadowList);
        }

        /// <summary>
        /// Emits pairs of points, the vertex and the tip one normal length away, inside whatever
        /// primitive the caller has begun. In None mode each face normal starts at the triangle's
        /// first vertex. AveragedByAngle mode emits nothing.
        /// </summary>
        public override void DrawNormals()
        {
            // In Averaged mode there is one normal per vertex, so it is drawn from each vertex.
            switch (normalAveragingMode)
            {
                case normalAveragingType.None:
                    for (int i = 0; i < numTriangles; i++)
                    {
                        int v = vIndices[i, 0];
                        OpenGL.gl.Vertex3f(vertices[v, 0], vertices[v, 1], vertices[v, 2]);                      
                        OpenGL.gl.Vertex3f(vertices[v, 0] + faceNormals[i, 0], vertices[v, 1] + faceNormals[i, 1], vertices[v, 2] + faceNormals[i, 2]);
                    }
                    break;
                case normalAveragingType.Averaged:
                    for (int i = 0; i < numVertices; i++)
                    {
                        OpenGL.gl.Vertex3f(vertices[i, 0], vertices[i, 1], vertices[i, 2]);                      
                        OpenGL.gl.Vertex3f(vertices[i, 0] + vertexNormals[i, 0], vertices[i, 1] + vertexNormals[i, 1], vertices[i, 2] + vertexNormals[i, 2]);
                    }
                    break;
            }
        }
        
        #region Private

        /// <summary>
        /// Requests a list name only when drawList holds none, and compiles into it.
        /// </summary>
        protected virtual void BuildDrawDisplayList()
        {            
            // The list is compiled in GL_COMPILE mode, so it is only recorded here and replayed
            // later by Draw.
            if (drawList == 0)
                drawList = OpenGL.gl.GenLists(1);

            OpenGL.gl.NewList(drawList, OpenGL.gl.GL_COMPILE);
            
            // When there are no triangles the list is still compiled, but it is left empty.
            if (numTriangles > 0)
            {
                OpenGL.gl.Begin(OpenGL.gl.GL_TRIANGLES);
                
                for (int i = 0; i < numTriangles; i++)
                {
                    // In None mode a single normal is issued before the first corner; OpenGL keeps
                    // it as the current normal, so the other two corners reuse it.
                    if (normalAveragingMode == normalAveragingType.None)
                    {
                        OpenGL.gl.Normal3f(faceNormals[i, 0], faceNormals[i, 1], faceNormals[i, 2]);
                    }

                    // Averaged mode looks up normals by vertex index, and by-angle mode looks them
                    // up through nIndices slots. Either array must already match the current mode,
                    // or the lookup fails.
                    if (normalAveragingMode == normalAveragingType.Averaged)
                    {
                        OpenGL.gl.Normal3f(vertexNormals[vIndices[i, 0], 0], vertexNormals[vIndices[i, 0], 1], vertexNormals[vIndices[i, 0], 2]);
                    }
                    else if(normalAveragingMode == normalAveragingType.AveragedByAngle)
                    {
                        OpenGL.gl.Normal3f(vertexNormals[nIndices[i, 0], 0], vertexNormals[nIndices[i, 0], 1], vertexNormals[nIndices[i, 0], 2]);
                    }
                    OpenGL.gl.Vertex3f(vertices[vIndices[i, 0], 0], vertices[vIndices[i, 0], 1], vertices[vIndices[i, 0], 2]);

                    if (normalAveragingMode == normalAveragingType.Averaged)
                    {
                        OpenGL.gl.Normal3f(vertexNormals[vIndices[i, 1], 0], vertexNormals[vIndices[i, 1], 1], vertexNormals[vIndices[i, 1], 2]);
                    }
                    else if (normalAveragingMode == normalAveragingType.AveragedByAngle)
                    {
                        OpenGL.gl.Normal3f(vertexNormals[nIndices[i, 1], 0], vertexNormals[nIndices[i, 1], 1], vertexNormals[nIndices[i, 1], 2]);
                    }
                    OpenGL.gl.Vertex3f(vertices[vIndices[i, 1], 0], vertices[vIndices[i, 1], 1], vertices[vIndices[i, 1], 2]);

                    if (normalAveragingMode == normalAveragingType.Averaged)
                    {
                        OpenGL.gl.Normal3f(vertexNormals[vIndices[i, 2], 0], vertexNormals[vIndices[i, 2], 1], vertexNormals[vIndices[i, 2], 2]);
                    }
                    else if (normalAveragingMode == normalAveragingType.AveragedByAngle)
                    {
                        OpenGL.gl.Normal3f(vertexNormals[nIndices[i, 2], 0], vertexNormals[nIndices[i, 2], 1], vertexNormals[nIndices[i, 2], 2]);
                    }
                    OpenGL.gl.Vertex3f(vertices[vIndices[i, 2], 0], vertices[vIndices[i, 2], 1], vertices[vIndices[i, 2], 2]);
                }

                OpenGL.gl.End();
            }

            OpenGL.gl.EndList();
        }

        /// <summary>
        /// This compiles into the existing drawList name, which BuildDisplayLists allocates first.
        /// </summary>
        protected void BuildDrawWithTextureDisplayList()
        {
            OpenGL.gl.NewList(drawList, OpenGL.gl.GL_COMPILE);

            if (numTriangles > 0)
            {
                // Enable and BindTexture are recorded into the list, so every replay binds this
                // texture name and then disables texturing again at the end.
                OpenGL.gl.Enable(OpenGL.gl.GL_TEXTURE_2D);
                OpenGL.gl.BindTexture(OpenGL.gl.GL_TEXTURE_2D, textureName);

                OpenGL.gl.Begin(OpenGL.gl.GL_TRIANGLES);

                for (int i = 0; i < numTriangles; i++)
                {
                    if (normalAveragingMode == normalAveragingType.None)
                    {
                        OpenGL.gl.Normal3f(faceNormals[i, 0], faceNormals[i, 1], faceNormals[i, 2]);
                    }

                    if (normalAveragingMode == normalAveragingType.Averaged)
                    {
                        OpenGL.gl.Normal3f(vertexNormals[vIndices[i, 0], 0], vertexNormals[vIndices[i, 0], 1], vertexNormals[vIndices[i, 0], 2]);
                    }
                    else if (normalAveragingMode == normalAveragingType.AveragedByAngle)
                    {
                        OpenGL.gl.Normal3f(vertexNormals[nIndices[i, 0], 0], vertexNormals[nIndices[i, 0], 1], vertexNormals[nIndices[i, 0], 2]);
                    }
                    // Texture coordinates are looked up by vertex index, so textureCoords must
                    // have at least numVertices rows.
                    OpenGL.gl.TexCoord2f(textureCoords[vIndices[i, 0], 0], textureCoords[vIndices[i, 0], 1]);
                    OpenGL.gl.Vertex3f(vertices[vIndices[i, 0], 0], vertices[vIndices[i, 0], 1], vertices[vIndices[i, 0], 2]);
                    
                    if (normalAveragingMode == normalAveragingType.Averaged)
                    {
                        OpenGL.gl.Normal3f(vertexNormals[vIndices[i, 1], 0], vertexNormals[vIndices[i, 1], 1], vertexNormals[vIndices[i, 1], 2]);
                    }
                    else if (normalAveragingMode == normalAveragingType.AveragedByAngle)
                    {
                        OpenGL.gl.Normal3f(vertexNormals[nIndices[i, 1], 0], vertexNormals[nIndices[i, 1], 1], vertexNormals[nIndices[i, 1], 2]);
                    }
                    OpenGL.gl.TexCoord2f(textureCoords[vIndices[i, 1], 0], textureCoords[vIndices[i, 1], 1]);
                    OpenGL.gl.Vertex3f(vertices[vIndices[i, 1], 0], vertices[vIndices[i, 1], 1], vertices[vIndices[i, 1], 2]);

                    if (normalAveragingMode == normalAveragingType.Averaged)
                    {
                        OpenGL.gl.Normal3f(vertexNormals[vIndices[i, 2], 0], vertexNormals[vIndices[i, 2], 1], vertexNormals[vIndices[i, 2], 2]);
                    }
                    else if (normalAveragingMode == normalAveragingType.AveragedByAngle)
                    {
                        OpenGL.gl.Normal3f(vertexNormals[nIndices[i, 2], 0], vertexNormals[nIndices[i, 2], 1], vertexNormals[nIndices[i, 2], 2]);
                    }
                    OpenGL.gl.TexCoord2f(textureCoords[vIndices[i, 2], 0], textureCoords[vIndices[i, 2], 1]);
                    OpenGL.gl.Vertex3f(vertices[vIndices[i, 2], 0], vertices[vIndices[i, 2], 1], vertices[vIndices[i, 2], 2]);
                }

                OpenGL.gl.End();

                OpenGL.gl.Disable(OpenGL.gl.GL_TEXTURE_2D);
            }

            OpenGL.gl.EndList();
        }
        #endregion

        public void BuildDisplayLists()
        {
            // Generated once and then reused by both paths.
            if (drawList == 0)
            {
                // Both build paths compile into this same name, so a later rebuild replaces the
                // old contents instead of leaking a list.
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

            // Generated once and then recompiled on every call.
            if (drawForShadowList == 0)
                drawForShadowList = OpenGL.gl.GenLists(1);
            // The shadow list holds only positions, with no normals or colour. Shadow, edge,
            // wireframe and selection drawing all reuse it with whatever colour the caller sets.
            OpenGL.gl.NewList(drawForShadowList, OpenGL.gl.GL_COMPILE);

            // Area and volume are reset and summed in the same loop that emits the shadow
            // geometry, so they are current only after this method has run.
            totalArea = 0;
            totalVolume = 0;

            OpenGL.gl.Begin(OpenGL.gl.GL_TRIANGLES);
            for (int i = 0; i < numTriangles; i++)
            {
                float x1 = vertices[vIndices[i, 0], 0];
                float y1 = vertices[vIndices[i, 0], 1];
                float z1 = vertices[vIndices[i, 0], 2];

                float x2 = vertices[vIndices[i, 1], 0];
                float y2 = vertices[vIndices[i, 1], 1];
                float z2 = vertices[vIndices[i, 1], 2];

                float x3 = vertices[vIndices[i, 2], 0];
                float y3 = vertices[vIndices[i, 2], 1];
                float z3 = vertices[vIndices[i, 2], 2];

                OpenGL.gl.Vertex3f(x1, y1, z1);
                OpenGL.gl.Vertex3f(x2, y2, z2);
                OpenGL.gl.Vertex3f(x3, y3, z3);

                totalArea += Triangle.Area3D(x1, y1, z1, x2, y2, z2, x3, y3, z3);
                totalVolume += Triangle.VolumeUnder(x1, y1, z1, x2, y2, z2, x3, y3, z3);
            }
            OpenGL.gl.End();

            OpenGL.gl.EndList();
        }

        /// <summary>
        /// Each determinant is twice the signed area of the triangle projected onto the yz, zx or
        /// xy plane. Together they form the area vector, whose length halved is the area. For
        /// (0,0,0), (1,0,0), (0,1,0) the determinants are 0, 0 and 1, which gives 0.5.
        /// </summary>
        public float TriangleArea(int index)
        {
            float x1 = vertices[vIndices[index, 0], 0];
            float y1 = vertices[vIndices[index, 0], 1];
            float z1 = vertices[vIndices[index, 0], 2];

            float x2 = vertices[vIndices[index, 1], 0];
            float y2 = vertices[vIndices[index, 1], 1];
            float z2 = vertices[vIndices[index, 1], 2];

            float x3 = vertices[vIndices[index, 2], 0];
            float y3 = vertices[vIndices[index, 2], 1];
            float z3 = vertices[vIndices[index, 2], 2];

            float[,] matrix = new float[3, 3];
            matrix[0, 0] = y1; matrix[0, 1] = z1; matrix[0, 2] = 1;
            matrix[1, 0] = y2; matrix[1, 1] = z2; matrix[1, 2] = 1;
            matrix[2, 0] = y3; matrix[2, 1] = z3; matrix[2, 2] = 1;

            float xs = Determinant(matrix);

            matrix[0, 0] = z1; matrix[0, 1] = x1; matrix[0, 2] = 1;
            matrix[1, 0] = z2; matrix[1, 1] = x2; matrix[1, 2] = 1;
            matrix[2, 0] = z3; matrix[2, 1] = x3; matrix[2, 2] = 1;

            float ys = Determinant(matrix);

            matrix[0, 0] = x1; matrix[0, 1] = y1; matrix[0, 2] = 1;
            matrix[1, 0] = x2; matrix[1, 1] = y2; matrix[1, 2] = 1;
            matrix[2, 0] = x3; matrix[2, 1] = y3; matrix[2, 2] = 1;

            float zs = Determinant(matrix);

            return (float)Math.Sqrt(xs * xs + ys * ys + zs * zs) / 2;
        }

        /// <summary>
        /// Rule of Sarrus for a 3x3 matrix: three products along the down-right diagonals minus
        /// three along the down-left diagonals.
        /// </summary>
        private float Determinant(float[,] matrix)
        {
            float res = 0;

            res += matrix[0, 0] * matrix[1, 1] * matrix[2, 2];
            res += matrix[0, 1] * matrix[1, 2] * matrix[2, 0];
            res += matrix[0, 2] * matrix[1, 0] * matrix[2, 1];

            res -= matrix[0, 2] * matrix[1, 1] * matrix[2, 0];
            res -= matrix[0, 0] * matrix[1, 2] * matrix[2, 1];
            res -= matrix[0, 1] * matrix[1, 0] * matrix[2, 2];

            return res;
        }

        /// <summary>
        /// Signed volume of the prism between the triangle and the plane z = 0: the projected xy
        /// area times the mean height. A triangle with projected area 0.5 at height 2 gives 1.
        /// Summed over a closed, consistently wound mesh, the parts outside the shape cancel and
        /// the total is the enclosed volume.
        /// </summary>
        public float TriangleVolume(int index)
        {
            float z1 = vertices[vIndices[index, 0], 2];

            float z2 = vertices[vIndices[index, 1], 2];

            float z3 = vertices[vIndices[index, 2], 2];

            return TriangleProjectedArea(index) * (z1 + z2 + z3) / 3;
        }

        /// <summary>
        /// Shoelace formula for the triangle's xy projection. It is positive when the corners run
        /// counter-clockwise seen from +z and negative otherwise.
        /// </summary>
        public float TriangleProjectedArea(int index)
        {
            float x1 = vertices[vIndices[index, 0], 0];
            float y1 = vertices[vIndices[index, 0], 1];
            
            float x2 = vertices[vIndices[index, 1], 0];
            float y2 = vertices[vIndices[index, 1], 1];
            
            float x3 = vertices[vIndices[index, 2], 0];
            float y3 = vertices[vIndices[index, 2], 1];

            return (x1 * (y2 - y3) + x2 * (y3 - y1) + x3 * (y1 - y2)) / 2.0f;
        }
       #endregion

        /// <summary>
        /// Sends the work to the method for the current mode. Each method rebuilds the arrays it
        /// needs, so this must run again after any geometry change.
        /// </summary>
        public void CalculateNormals()
        {
            switch (normalAveragingMode)
            {
                case normalAveragingType.None:
                    CalculateNormalsWithoutAveraging();
                    break;
                case normalAveragingType.Averaged:
                    CalculateAveragedNormals();
                    break;
                case normalAveragingType.AveragedByAngle:
                    CalculateAveragedNormalsByAngle();
                    break;
                default:
                    break;
            }
        }
        /// <summary>
        /// Sets numNormals to numVertices, with one normal per vertex, which is how the Averaged
        /// draw path indexes vertexNormals.
        /// </summary>
        private void CalculateAveragedNormals()
        {
            vertexNormals = new float[numVertices, 3];
            numNormals = numVertices;
            
            float[,] normals = new float[numTriangles, 3];
            
            for (int i = 0; i < numTriangles; i++)
            {
                int i1 = vIndices[i, 0];
                int i2 = vIndices[i, 1];
                int i3 = vIndices[i, 2];

                float[] v1 = { vertices[i1, 0], vertices[i1, 1], vertices[i1, 2] };
                float[] v2 = { vertices[i2, 0], vertices[i2, 1], vertices[i2, 2] };
                float[] v3 = { vertices[i3, 0], vertices[i3, 1], vertices[i3, 2] };

                float[] n = Geometry.Vector.Normal(v1, v2, v3);

                normals[i, 0] = n[0];
                normals[i, 1] = n[1];
                normals[i, 2] = n[2];
            }


            // For each vertex, every triangle that uses it is found by scanning all triangles, so
            // the cost grows with vertices times triangles.
            for (int i = 0; i < numVertices; i++)
            {
                float[] n = new float[] { 0, 0, 0 };
                int total = 0;

                for (int j = 0; j < numTriangles; j++)
                {
                    if (vIndices[j, 0] == i || vIndices[j, 1] == i || vIndices[j, 2] == i)
                    {
                        n[0] += normals[j, 0];
                        n[1] += normals[j, 1];
                        n[2] += normals[j, 2];
                        total++;
                    }
                }
                // The sum is divided by the number of incident triangles before normalizing;
                // normalizing alone would give the same direction.
                n[0] /=  total;
                n[1] /=  total;
                n[2] /=  total;

                Geometry.Vector.Normalize(ref n);
                vertexNormals[i, 0] = n[0];
                vertexNormals[i, 1] = n[1];
                vertexNormals[i, 2] = n[2];
            }
        }

        /// <summary>
        /// Splits normals at sharp edges. At each vertex, the faces close in direction to the first
        /// face in its list share one averaged normal, and every other face keeps its own face
        /// normal in a separate slot.
        /// </summary>
        public void CalculateAveragedNormalsByAngle()
        {
            nIndices = new int[numTriangles, 3];
            // Reserves three slots per triangle. No vertex can use more slots than it has incident
            // corners, so this is an upper bound; the used part is copied out at the end.
            numNormals = numTriangles * 3;
            float[,] normalsMax = new float[numNormals, 3];
 
            // Face normals are recomputed, so vertices moved since the last call are followed.
            CalculateNormalsWithoutAveraging();

            // Per-vertex linked lists of incident triangles. Each new node is put at the head, so
            // the head is the last triangle read that uses the vertex.
            Node[] nodes = new Node[numVertices];

            for (int i = 0; i < numTriangles; i++)
            {
                Node n = new Node();
                n.index = i;
                n.next = nodes[vIndices[i, 0]];
                nodes[vIndices[i, 0]] = n;

                n = new Node();
                n.index = i;
                n.next = nodes[vIndices[i, 1]];
                nodes[vIndices[i, 1]] = n;

                n = new Node();
                n.index = i;
                n.next = nodes[vIndices[i, 2]];
                nodes[vIndices[i, 2]] = n;
            }

            // The comparison uses the cosine, so a larger angle smooths more. At 89 degrees the
            // cosine is about 0.0175; at 30 degrees it is 0.866.
            double angle = smoothingAngle * Math.PI / 180;
            float cosAngle = (float)(Math.Cos(angle));

            // From here numNormals is reused as the running count of slots handed out.
            numNormals = 0;

            for (int i = 0; i < numVertices; i++)
            {
                Node node = nodes[i];
                bool averaging = false;
                float[] n = new float[] { 0, 0, 0 };
                for (; node != null; node = node.next)
                {
                    float[] u = { faceNormals[node.index, 0], faceNormals[node.index, 1], faceNormals[node.index, 2] };
                    // Every face is compared with the head face's normal, not with its neighbours.
                    // With a 30-degree threshold, a face 20 degrees from the head and another 20
                    // degrees from the head on the other side both join, even though they are 40
                    // degrees apart.
                    float[] v = { faceNormals[nodes[i].index, 0], faceNormals[nodes[i].index, 1], faceNormals[nodes[i].index, 2] };

                    float dot = Geometry.Vector.Dot(u, v);

                    // The test is strict: with a threshold of 0 the cosine is 1, and even the head
                    // fails to match itself, so every corner gets its own face normal.
                    if (dot > cosAngle)
                    {
                        node.averaged = true;
                        n[0] += faceNormals[node.index, 0];
                        n[1] += faceNormals[node.index, 1];
                        n[2] += faceNormals[node.index, 2];
                        averaging = true;
                    }
                    else
                    {
                        node.averaged = false;
                    }
                }

                // Stays 0 if nothing was averaged; in that case no node is marked averaged, so the
                // value is never used.
                int averagedSlot = 0;

                // Average:
                if (averaging)
                {
                    Geometry.Vector.Normalize(ref n);
                    normalsMax[numNormals, 0] = n[0];
                    normalsMax[numNormals, 1] = n[1];
                    normalsMax[numNormals, 2] = n[2];
                    averagedSlot = numNormals;
                    numNormals++;
                }

                // Second walk: averaged corners share slot averagedSlot, and each other corner gets
                // a new slot holding its face normal.
                node = nodes[i];
                for (; node != null; node = node.next)
                {
                    if (node.averaged)
                    {
                        // The column whose vertex is this vertex shows which corner of the
                        // triangle gets the slot.
                        if (vIndices[node.index, 0] == i)
                        {
                            nIndices[node.index, 0] = averagedSlot;
                        }
                        else if (vIndices[node.index, 1] == i)
                        {
                            nIndices[node.index, 1] = averagedSlot;
                        }
                        else if (vIndices[node.index, 2] == i)
                        {
                            nIndices[node.index, 2] = averagedSlot;
                        }
                    }
                    else
                    {
                        normalsMax[numNormals, 0] = faceNormals[node.index, 0];
                        normalsMax[numNormals, 1] = faceNormals[node.index, 1];
                        normalsMax[numNormals, 2] = faceNormals[node.index, 2];

                        if (vIndices[node.index, 0] == i)
                        {
                            nIndices[node.index, 0] = numNormals;
                        }
                        else if (vIndices[node.index, 1] == i)
                        {
                            nIndices[node.index, 1] = numNormals;
                        }
                        else if (vIndices[node.index, 2] == i)
                        {
                            nIndices[node.index, 2] = numNormals;
                        }
                        numNormals++;
                    }
                }
            }

            // Array.Copy walks multidimensional arrays in row-major order, so the first
            // numNormals*3 elements are exactly the first numNormals rows.
            vertexNormals = new float[numNormals, 3];
            Array.Copy(normalsMax, vertexNormals, numNormals * 3);
        }

        /// <summary>
        /// Box test: each component must differ by less than epsilon. It is not a distance check,
        /// so points up to epsilon times the square root of 3 apart can still match.
        /// </summary>
        private bool Equal(float[] u, float[] v, float epsilon)
        {
            return (Math.Abs(u[0] - v[0]) < epsilon && Math.Abs(u[1] - v[1]) < epsilon && Math.Abs(u[2] - v[2]) < epsilon);
        }

        private float[,] WeldVertices(ref float[,] vectors, ref int numVectors, float epsilon)
        {
            // res starts as a copy, so the loop can compare against the distinct points gathered
            // so far while vectors is overwritten.
            float[,] res = (float[,])vectors.Clone();

            int c = 0;
            int j = 0;

            for (int i = 0; i < numVectors; i++)
            {
                // Linear search of the distinct points found so far. When it ends without a break,
                // j equals c and the point is new.
                for (j = 0; j < c; j++)
                {
                    float[] u = { vectors[i, 0], vectors[i, 1], vectors[i, 2] };
                    float[] v = { res[j, 0], res[j, 1],  res[j, 2] };

                    if (Equal(u, v, epsilon))
                    {
                        break;
                    }
                }


                if (j == c)
                {
                    res[c, 0] = vectors[i, 0];
                    res[c, 1] = vectors[i, 1];
                    res[c, 2] = vectors[i, 2];

                    // Texture coordinates are compacted in step with the vertices, so that row c
                    // of each array keeps describing the same point.
                    if (textureCoords != null)
                    {
                        textureCoords[c, 0] = textureCoords[i, 0];
                        textureCoords[c, 1] = textureCoords[i, 1];
                    }

                    j = c;
                    c++;
                }

                // The new index is written into column 0 of the input, as a float. The row has
                // already been read, and only later rows of vectors are read after this.
                vectors[i, 0] = j;
            }

            // For example, vertices (0,0,0), (1,0,0) and (0.005,0,0) with epsilon 0.01 give c = 2,
            // and the third vertex maps to index 0.
            numVectors = c;

            return res;
        }

        public void Weld()
        {
            float[,] vectors, aux;

            int newNumVertices = numVertices;
            // vectors and vertices are the same array, so after WeldVertices column 0 of vertices
            // holds each old vertex's new index.
            vectors = vertices;
            aux = WeldVertices(ref vectors, ref newNumVertices, weldThreshold);
            for (int i = 0; i < numTriangles; i++)
            {
                // Old vertex indices become new ones by reading the index stored in column 0,
                // which is exactly what the cast back to int does.
                vIndices[i, 0] = (int)vectors[vIndices[i, 0], 0];
                vIndices[i, 1] = (int)vectors[vIndices[i, 1], 0];
                vIndices[i, 2] = (int)vectors[vIndices[i, 2], 0];
            }
            numVertices = newNumVertices;

            // Only the first numVertices distinct rows of aux are kept in the rebuilt array.
            vertices = new float[numVertices, 3];
            for (int i = 0; i < numVertices; i++)
            {
                vertices[i, 0] = aux[i, 0];
                vertices[i, 1] = aux[i, 1];
                vertices[i, 2] = aux[i, 2];
            }
        }

        /// <summary>
        /// Welding runs first because the normals depend on the merged vertex indices. The display
        /// lists are not rebuilt here.
        /// </summary>
        public override void UpdateRefinement(float chordalErr)
        {
            if (weld)
            {
                Weld();
            }
            CalculateNormals();
        }

        /// <summary>
        /// Picking by colour: the shadow list carries no colour, so the colour set here, which
        /// encodes this entity, is what the list is drawn in.
        /// </summary>
        public override void DrawForSelection(Color indexMappedColor)
        {           
            OpenGL.gl.Color3ub(indexMappedColor.R, indexMappedColor.G, indexMappedColor.B);

            OpenGL.gl.CallList(drawForShadowList);
        }

        /// <summary>
        /// The arrays are cloned, so edits to the copy do not reach this mesh. The list names start
        /// at zero, so the copy compiles its own lists.
        /// </summary>
        public override EntityStandard Duplicate()
        {
            MeshSmooth m = new MeshSmooth();
            m.numVertices = numVertices;
            m.numNormals = numNormals;
            m.numTriangles = numTriangles;

            m.vertices = (float[,])this.vertices.Clone();
            m.vertices2D = (float[,])this.vertices2D.Clone();
            if (this.vertexNormals != null) m.vertexNormals = (float[,])this.vertexNormals.Clone();

            if (this.faceNormals != null) m.faceNormals = (float[,])this.faceNormals.Clone();
            
            m.vIndices = (int[,])this.vIndices.Clone();
            if (this.nIndices != null) m.nIndices = (int[,])this.nIndices.Clone();

            m.smoothingAngle = this.smoothingAngle;
            m.color = color;
            m.name = "Copy of " + this.name;

            return m;
        }

        /// <summary>
        /// Only positions change. Normals, area, volume and the display lists keep their old values
        /// until CalculateNormals and UpdateDisplayLists run.
        /// </summary>
        public override void ApplyTransform(openglFramework.Geometry.Transformation t)
        {
            for (int i = 0; i < numVertices; i++)
            {
                t.Apply(ref vertices[i, 0], ref vertices[i, 1], ref vertices[i, 2]);
            }
        }

        public override void UpdateDisplayLists()
        {
            BuildDisplayLists();
        }

        /// <summary>
        /// Each indexed triangle is expanded into a standalone Triangle with the mesh colour, and
        /// the running index is passed to each in turn.
        /// </summary>
        public override void AddIgesEntities(ArrayList igesEntities, ref int index)
        {
            for (int i = 0; i < numTriangles; i++)
            {
                Triangle t = new Triangle(vertices[vIndices[i, 0], 0], vertices[vIndices[i, 0], 1], vertices[vIndices[i, 0], 2],
                    vertices[vIndices[i, 1], 0], vertices[vIndices[i, 1], 1], vertices[vIndices[i, 1], 2],
                    vertices[vIndices[i, 2], 0], vertices[vIndices[i, 2], 1], vertices[vIndices[i, 2], 2], color);

                t.AddIgesEntities(igesEntities, ref index);
            }
        }

        public override int NumberOfTriangles()
        {
            return numTriangles;
        }

        /// <summary>
        /// Writes the mesh triangle by triangle through Triangle, so shared vertices are written
        /// again for every triangle that uses them.
        /// </summary>
        public override void WriteBinaryIXLATO(BinaryWriter bw)
        {
            for (int i = 0; i < numTriangles; i++)
            {
                Triangle t = new Triangle(vertices[vIndices[i, 0], 0], vertices[vIndices[i, 0], 1], vertices[vIndices[i, 0], 2],
                    vertices[vIndices[i, 1], 0], vertices[vIndices[i, 1], 1], vertices[vIndices[i, 1], 2],
                    vertices[vIndices[i, 2], 0], vertices[vIndices[i, 2], 1], vertices[vIndices[i, 2], 2], color);

                t.WriteBinaryIXLATO(bw);
            }
        }

        /// <summary>
        /// Same expansion as the other exports: one Triangle per face, in triangle order, written
        /// with the shared Dxf and writer.
        /// </summary>
        public override void WriteDXF(Dxf dxf, TextWriter tw)
        {
            for (int i = 0; i < numTriangles; i++)
            {
                Triangle t = new Triangle(vertices[vIndices[i, 0], 0], vertices[vIndices[i, 0], 1], vertices[vIndices[i, 0], 2],
                    vertices[vIndices[i, 1], 0], vertices[vIndices[i, 1], 1], vertices[vIndices[i, 1], 2],
                    vertices[vIndices[i, 2], 0], vertices[vIndices[i, 2], 1], vertices[vIndices[i, 2], 2], color);

                t.WriteDXF(dxf, tw);
            }
        }

        /// <summary>
        /// One entry in a vertex's incidence list: the triangle index, a link to the next entry,
        /// and a flag set on the first walk telling the second walk whether this corner shares the
        /// averaged slot.
        /// </summary>
        protected class Node
        {
            public int index;
            public bool averaged;
            public Node next;
        }
    }
}
