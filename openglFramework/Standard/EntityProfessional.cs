/*
 * Gives entities shadow-drawing and export hooks (IGES entity list, DXF, binary IXLATO, triangle
 * count) with empty or zero defaults. Also defines Point, a single-vertex entity that overrides
 * the drawing, duplication, IGES and DXF hooks. Point keeps its coordinate in row 0 of the
 * inherited vertices array and sizes vertices2D to match, so screen projection and bounding
 * rectangles work on it.
 */
using System;
using System.Windows.Forms;
using System.Drawing;
using System.Collections;
using OpenGL;
using System.IO;

namespace openglFramework.Standard
{
    [Serializable]
    public abstract class EntityProfessional : EntityStandard
    {
        public EntityProfessional()
            : base()
        {
        }
        public EntityProfessional(Color color)
            : base(color)
        {
        }

        public virtual void DrawForShadow() { }

        /// <summary>
        /// The default export adds nothing, and NumberOfTriangles below reports 0, so entities that
        /// don't override these are skipped in IGES, DXF and IXLATO output.
        /// </summary>
        public virtual void AddIgesEntities(ArrayList igesEntities, ref int index)
        {
            
        }

        public virtual void WriteDXF(Dxf dxf, TextWriter tw)
        {

        }

        public virtual int NumberOfTriangles()
        {
            return 0;
        }

        public virtual void WriteBinaryIXLATO(BinaryWriter bw)
        {

        }

    }


    [Serializable]
    public class Point : EntityProfessional
    {
        public Point(float x, float y, float z, Color color)
            : base(color)
        {
            // vertices2D gets one row to match vertices, because ProjectVerticesOnScreen writes
            // one 2D row for each vertex row.
            vertices = new float[1, 3];
            vertices2D = new float[1, 2];
            vertices[0, 0] = x; vertices[0, 1] = y; vertices[0, 2] = z;
        }

        public float[] Vertex1
        {
            get
            {
                // Returns a new array on each call, so changing the result does not move the
                // point.
                float[] ret = new float[3];
                ret[0] = vertices[0, 0]; ret[1] = vertices[0, 1]; ret[2] = vertices[0, 2];
                return ret;
            }
        }

        public override void Draw()
        {
            SetOpenGLColor();
            // Lighting is switched off here and not switched back on, so later drawing keeps that
            // state unless it enables lighting again.
            gl.Disable(gl.LIGHTING);
            gl.Begin(gl.POINTS);
            gl.Vertex3f(vertices[0, 0], vertices[0, 1], vertices[0, 2]);
            gl.End();

        }
        public override void DrawWithoutColor()
        {
            gl.Disable(gl.LIGHTING);
            gl.Begin(gl.POINTS);
            gl.Vertex3f(vertices[0, 0], vertices[0, 1], vertices[0, 2]);
            gl.End();
        }
        public override void DrawWireframe()
        {
            SetOpenGLColor();
            gl.Begin(gl.POINTS);
            gl.Vertex3f(vertices[0, 0], vertices[0, 1], vertices[0, 2]);
            gl.End();
        }
        public override void DrawForSelection(Color indexMappedColor)
        {
            // Uses the given color unchanged and skips SetOpenGLColor, so the selected highlight
            // never replaces the index color.
            gl.Color3ub(indexMappedColor.R, indexMappedColor.G, indexMappedColor.B);
            gl.Begin(gl.POINTS);
            gl.Vertex3f(vertices[0, 0], vertices[0, 1], vertices[0, 2]);
            gl.End();
        }
        public override EntityStandard Duplicate()
        {
            // The copy gets the same position and color, but its selected flag starts out false.
            return new Point(vertices[0, 0], vertices[0, 1], vertices[0, 2], color);

        }

        public override void AddIgesEntities(ArrayList igesEntities, ref int index)
        {
            Iges.Point igesPoint = new Iges.Point(vertices[0, 0], vertices[0, 1], vertices[0, 2], color);
            // index is shared by reference with both calls, so the caller sees whatever value they
            // leave in it when exporting the next entity.
            igesPoint.CreateChildren(ref index);
            igesPoint.AssignID(ref index);
            igesPoint.AddToTheList(igesEntities);
        }

        public override void WriteDXF(Dxf dxf, TextWriter tw)
        {
            dxf.WritePOINT(new float[] { vertices[0, 0], vertices[0, 1], vertices[0, 2] }, color, tw);
        }
    }
}
