/*
 * Draws a composite section as GLU cylinders and disks stacked along local Z from a base point,
 * stored in a serialisable entity. Row 0 of vertices holds the base point, and row 1 holds the six
 * dimension arguments in constructor order. Draw and DrawForShadow both place a fresh quadric at
 * the base point inside a push/pop of the matrix, so the caller's transform is left unchanged.
 */
using System;
using System.Drawing;

using OpenGL;
using openglFramework.Geometry;


namespace CustomOpenGL
{
    [Serializable]
    public class SectionComposite : CustomEntity
    {
        protected float[] normal=null;



        /// <summary>
        /// Columns 3 to 5 of row 0 remain zero. Row 1 is laid out as hs, t1, t2, ds, d1, d2 in
        /// columns 0 to 5.
        /// </summary>
        public SectionComposite(float x1, float y1, float z1,
            float hs, float t1, float t2, float ds, float d1, float d2, Color color)
            : base(color)
        {
            /// this will be our wireframe representation of the
            /// a composite rectangular and circular section
            this.vertices = new float[2, 6];
            this.vertices2D = new float[2, 6];

            this.vertices[0,0] = x1;this.vertices[0,1] = y1; this.vertices[0,2] = z1;
            this.vertices[1,0] = hs; this.vertices[1,1] = t1;
            this.vertices[1,2] = t2; this.vertices[1,3] = ds;
            this.vertices[1,4] = d1; this.vertices[1,5] = d2;

        }

        #region public functions

        


        /// <summary>
        /// The lit drawing builds a cylinder of radius ds and height hs - t2, and a cylinder of
        /// radius d1 and height t1. At height hs - t2 it adds a disk and a cylinder of radius d2
        /// with height t2, then a disk at hs. For example, with hs 10 and t2 2, disks sit at 8 and
        /// 10.
        /// </summary>
        public override void Draw()
        {
            this.SetOpenGLColor();
            gl.Enable(gl.LIGHTING);
            gl.PushMatrix();
            gl.Translatef(vertices[0, 0], vertices[0, 1], vertices[0, 2]);
            IntPtr quad = glu.NewQuadric();
            glu.QuadricDrawStyle(quad, glu.FILL);
            // steel main
            glu.Cylinder(quad, vertices[1, 3], vertices[1, 3], vertices[1, 0]-vertices[1,2], 24, 1);
            // concrete main
            glu.Cylinder(quad, vertices[1, 4], vertices[1, 4], vertices[1, 1], 24, 1);
            // concrete square top
            gl.Translatef(0, 0, vertices[1, 0] - vertices[1, 2]);
            glu.Disk(quad, 0, vertices[1, 5], 24, 1);
            // steel square cap
            glu.Cylinder(quad, vertices[1, 5], vertices[1, 5], vertices[1, 2], 24, 1);
            gl.Translatef(0, 0, vertices[1, 2]);
            glu.Disk(quad, 0, vertices[1, 5], 24, 1);
            // Moves back by hs - t2 from hs, so the last disk, of radius d1, lies at height t2.
            gl.Translatef(0, 0, -vertices[1, 0] + vertices[1, 2]);
            glu.Disk(quad, 0, vertices[1, 4], 24, 1);
            // The quadric is created and deleted within each call, so nothing is kept between
            // draws.
            glu.DeleteQuadric(quad);
            gl.PopMatrix();
        }

        public override void DrawEdges()
        {
            /// not used
        }

        public override void DrawWireframe()
        {
            /// not used
        }

        /// <summary>
        /// The shadow drawing keeps lighting as set by the caller and draws no disks. Its steel
        /// cylinder runs the full height hs.
        /// </summary>
        public override void DrawForShadow()
        {
            this.SetOpenGLColor();
            gl.PushMatrix();
            gl.Translatef(vertices[0, 0], vertices[0, 1], vertices[0, 2]);
            IntPtr quad = glu.NewQuadric();
            glu.QuadricDrawStyle(quad, glu.FILL);
            // steel main
            glu.Cylinder(quad, vertices[1, 3], vertices[1, 3], vertices[1, 0], 24, 1);
            // concrete main
            glu.Cylinder(quad, vertices[1, 4], vertices[1, 4], vertices[1, 1], 24, 1);
            // concrete square top
            gl.Translatef(0, 0, vertices[1, 0] - vertices[1, 2]);
            // steel square cap
            glu.Cylinder(quad, vertices[1, 5], vertices[1, 5], vertices[1, 2], 24, 1);
            glu.DeleteQuadric(quad);
            gl.PopMatrix();

        }

        /// <summary>
        /// Has no effect, so flipping a selected section only deselects it.
        /// </summary>
        public override void FlipNormal()
        {
        }

        #endregion
    }
}
