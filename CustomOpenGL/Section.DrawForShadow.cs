/*
 * Draws one structural member as a profile swept along its local Z axis, using OpenGL
 * immediate-mode polygons or, for the pipe, GLU cylinders. All input comes from this object's
 * vertices array: row 0 places the member, and row 1 holds its sizes, three rotation angles, a
 * profile code and, for the paired profiles, a gap between the halves. Control runs push matrix,
 * translate, rotate, one of seven profile branches, then pop matrix. Nothing outside the method
 * changes except the vertex stream sent to GL, and the pipe's quadric is created and freed within
 * the same call. Faces get only positions: no colour, normal or texture coordinate is set, so
 * whatever current state the caller left applies to every face.
 */
using System;
using OpenGL;
using openglFramework;
using openglFramework.Standard;

namespace CustomOpenGL
{
    partial class Section : EntityProfessional
    {
        /// <summary>
        /// All profiles share one layout. vertices[1,0] is the full extent along Y, vertices[1,1]
        /// the full extent along X, vertices[1,2] the thickness of the horizontal plates,
        /// vertices[1,3] the thickness of the vertical plates, and vertices[1,4] the length along
        /// local Z. Every face is a quad swept from z = 0 to z = vertices[1,4]. No branch emits the
        /// end faces at either z.
        /// </summary>
        public override void DrawForShadow()
        {
            // Saves the caller's matrix so this member's translation and rotations do not carry
            // over to entities drawn after it.
            gl.PushMatrix();
            // Translation comes before the rotations, so the profile turns about the member's
            // start point in vertices[0,*], not about the world origin.
            gl.Translatef(this.vertices[0, 0], this.vertices[0, 1], this.vertices[0, 2]);
            // These three rotations compose so that the Z rotation acts on the geometry first,
            // then Y, then X. Reordering the calls changes the final orientation whenever more
            // than one angle is nonzero.
            gl.Rotatef(this.vertices[1, 5], 1, 0, 0);
            // vertices[1,5] to vertices[1,7] are angles in degrees, as gl.Rotatef takes them. For
            // example, 90 in vertices[1,6] with the other two at zero turns local +Z, the sweep
            // direction, onto world +X, so the member then runs along X from its start point.
            gl.Rotatef(this.vertices[1, 6], 0, 1, 0);
            // Because this rotation is about the sweep axis itself, vertices[1,7] rolls the
            // section without changing where the member points. For example, 90 turns the type 4
            // channel's web from the +X side to the +Y side.
            gl.Rotatef(this.vertices[1, 7], 0, 0, 1);
            // vertices[1,8] selects the profile and is compared by exact equality, so it must hold
            // a whole number from 1 to 7. Any other value draws nothing, but the matrix is still
            // pushed and popped.
            if (vertices[1, 8] == 1)
            {
                // I-section, drawn as twelve faces. Each face is one GL_POLYGON with two corners
                // at z = 0 and two at z = length, which gives a flat rectangle, the convex planar
                // shape GL_POLYGON needs. This first face is the top of the upper flange at y =
                // height/2, spanning the full width. With height 300, width 200, flange 12 and web
                // 8, the upper flange spans y = 138 to 150 and the web faces sit at x = ±4.
                gl.Begin(gl.POLYGON);
                // Every size is halved before use, so vertices[1,0] and vertices[1,1] must hold
                // full extents, and the profile's bounding box is centred on the local Z axis.
                gl.Vertex3f(this.vertices[1, 1] / 2, this.vertices[1, 0] / 2, 0);
                gl.Vertex3f(-this.vertices[1, 1] / 2, this.vertices[1, 0] / 2, 0);
                gl.Vertex3f(-this.vertices[1, 1] / 2, this.vertices[1, 0] / 2, this.vertices[1, 4]);
                gl.Vertex3f(this.vertices[1, 1] / 2, this.vertices[1, 0] / 2, this.vertices[1, 4]);
                gl.End();

                // Bottom of the lower flange at y = -height/2, the mirror of the top face in y.
                gl.Begin(gl.POLYGON);
                gl.Vertex3f(this.vertices[1, 1] / 2, -this.vertices[1, 0] / 2, 0);
                gl.Vertex3f(-this.vertices[1, 1] / 2, -this.vertices[1, 0] / 2, 0);
                gl.Vertex3f(-this.vertices[1, 1] / 2, -this.vertices[1, 0] / 2, this.vertices[1, 4]);
                gl.Vertex3f(this.vertices[1, 1] / 2, -this.vertices[1, 0] / 2, this.vertices[1, 4]);
                gl.End();

                // These inner flange faces span the whole flange width, passing across the web as
                // well.
                gl.Begin(gl.POLYGON);
                // Underside of the upper flange. A flange thickness of 0 puts this face on the top
                // face, and a thickness above half the height makes the inner faces cross, so the
                // thickness must lie between those.
                gl.Vertex3f(this.vertices[1, 1] / 2, this.vertices[1, 0] / 2 - this.vertices[1, 2], 0);
                gl.Vertex3f(-this.vertices[1, 1] / 2, this.vertices[1, 0] / 2 - this.vertices[1, 2], 0);
                gl.Vertex3f(-this.vertices[1, 1] / 2, this.vertices[1, 0] / 2 - this.vertices[1, 2], this.vertices[1, 4]);
                gl.Vertex3f(this.vertices[1, 1] / 2, this.vertices[1, 0] / 2 - this.vertices[1, 2], this.vertices[1, 4]);
                gl.End();

                // Top of the lower flange at y = -height/2 + thickness, which is -138 in the
                // example.
                gl.Begin(gl.POLYGON);
                gl.Vertex3f(this.vertices[1, 1] / 2, -this.vertices[1, 0] / 2 + this.vertices[1, 2], 0);
                gl.Vertex3f(-this.vertices[1, 1] / 2, -this.vertices[1, 0] / 2 + this.vertices[1, 2], 0);
                gl.Vertex3f(-this.vertices[1, 1] / 2, -this.vertices[1, 0] / 2 + this.vertices[1, 2], this.vertices[1, 4]);
                gl.Vertex3f(this.vertices[1, 1] / 2, -this.vertices[1, 0] / 2 + this.vertices[1, 2], this.vertices[1, 4]);
                gl.End();

                // The web faces stop at the inner flange faces, y = ±(height/2 - vertices[1,2]).
                gl.Begin(gl.POLYGON);
                // The web is centred on x = 0, so its thickness splits evenly about the axis. A
                // web of 8 puts this face at x = 4, running from y = -138 to 138.
                gl.Vertex3f(this.vertices[1, 3] / 2, -this.vertices[1, 0] / 2 + this.vertices[1, 2], 0);
                gl.Vertex3f(this.vertices[1, 3] / 2, this.vertices[1, 0] / 2 - this.vertices[1, 2], 0);
                gl.Vertex3f(this.vertices[1, 3] / 2, this.vertices[1, 0] / 2 - this.vertices[1, 2], this.vertices[1, 4]);
                gl.Vertex3f(this.vertices[1, 3] / 2, -this.vertices[1, 0] / 2 + this.vertices[1, 2], this.vertices[1, 4]);
                gl.End();

                // Opposite web face at x = -thickness/2. Together with the face above, these are
                // the only vertical faces between the flanges.
                gl.Begin(gl.POLYGON);
                gl.Vertex3f(-this.vertices[1, 3] / 2, -this.vertices[1, 0] / 2 + this.vertices[1, 2], 0);
                gl.Vertex3f(-this.vertices[1, 3] / 2, this.vertices[1, 0] / 2 - this.vertices[1, 2], 0);
                gl.Vertex3f(-this.vertices[1, 3] / 2, this.vertices[1, 0] / 2 - this.vertices[1, 2], this.vertices[1, 4]);
                gl.Vertex3f(-this.vertices[1, 3] / 2, -this.vertices[1, 0] / 2 + this.vertices[1, 2], this.vertices[1, 4]);
                gl.End();

                // Four short faces close the flange tips at x = ±width/2, each one flange
                // thickness tall.
                gl.Begin(gl.POLYGON);
                // Upper-left tip, from y = height/2 down to the underside of the flange: 150 to
                // 138 in the example.
                gl.Vertex3f(-this.vertices[1, 1] / 2, this.vertices[1, 0] / 2, 0);
                gl.Vertex3f(-this.vertices[1, 1] / 2, this.vertices[1, 0] / 2 - this.vertices[1, 2], 0);
                gl.Vertex3f(-this.vertices[1, 1] / 2, this.vertices[1, 0] / 2 - this.vertices[1, 2], this.vertices[1, 4]);
                gl.Vertex3f(-this.vertices[1, 1] / 2, this.vertices[1, 0] / 2, this.vertices[1, 4]);
                gl.End();

                // Upper-right tip at x = width/2, the same span as the upper-left tip.
                gl.Begin(gl.POLYGON);
                gl.Vertex3f(this.vertices[1, 1] / 2, this.vertices[1, 0] / 2, 0);
                gl.Vertex3f(this.vertices[1, 1] / 2, this.vertices[1, 0] / 2 - this.vertices[1, 2], 0);
                gl.Vertex3f(this.vertices[1, 1] / 2, this.vertices[1, 0] / 2 - this.vertices[1, 2], this.vertices[1, 4]);
                gl.Vertex3f(this.vertices[1, 1] / 2, this.vertices[1, 0] / 2, this.vertices[1, 4]);
                gl.End();

                // Lower-left tip, running from the bottom face at -height/2 up to -height/2 +
                // flange thickness.
                gl.Begin(gl.POLYGON);
                gl.Vertex3f(-this.vertices[1, 1] / 2, -this.vertices[1, 0] / 2, 0);
                gl.Vertex3f(-this.vertices[1, 1] / 2, -this.vertices[1, 0] / 2 + this.vertices[1, 2], 0);
                gl.Vertex3f(-this.vertices[1, 1] / 2, -this.vertices[1, 0] / 2 + this.vertices[1, 2], this.vertices[1, 4]);
                gl.Vertex3f(-this.vertices[1, 1] / 2, -this.vertices[1, 0] / 2, this.vertices[1, 4]);
                gl.End();

                // Lower-right tip, the last of the twelve faces. The I-section's outline closes
                // only with all four tips present.
                gl.Begin(gl.POLYGON);
                gl.Vertex3f(this.vertices[1, 1] / 2, -this.vertices[1, 0] / 2, 0);
                gl.Vertex3f(this.vertices[1, 1] / 2, -this.vertices[1, 0] / 2 + this.vertices[1, 2], 0);
                gl.Vertex3f(this.vertices[1, 1] / 2, -this.vertices[1, 0] / 2 + this.vertices[1, 2], this.vertices[1, 4]);
                gl.Vertex3f(this.vertices[1, 1] / 2, -this.vertices[1, 0] / 2, this.vertices[1, 4]);
                gl.End();
            }
            else if (vertices[1, 8] == 2)
            {
                
                // Box profile. The outer walls sit at the full half-extents. The inner walls are
                // inset by vertices[1,2] at top and bottom and by vertices[1,3] at the sides. For
                // example, width 200, height 300, top 12 and side 8 put the inner faces at y =
                // ±138 and x = ±92.
                gl.Begin(gl.POLYGON);
                // Outer top face of the box at y = height/2, spanning the full width with no
                // inset. It meets the outer side walls at the corners.
                gl.Vertex3f(this.vertices[1, 1] / 2, this.vertices[1, 0] / 2, 0);
                gl.Vertex3f(-this.vertices[1, 1] / 2, this.vertices[1, 0] / 2, 0);
                gl.Vertex3f(-this.vertices[1, 1] / 2, this.vertices[1, 0] / 2, this.vertices[1, 4]);
                gl.Vertex3f(this.vertices[1, 1] / 2, this.vertices[1, 0] / 2, this.vertices[1, 4]);
                gl.End();

                gl.Begin(gl.POLYGON);
                // Outer bottom face at y = -height/2, the mirror of the outer top.
                gl.Vertex3f(this.vertices[1, 1] / 2, -this.vertices[1, 0] / 2, 0);
                gl.Vertex3f(-this.vertices[1, 1] / 2, -this.vertices[1, 0] / 2, 0);
                gl.Vertex3f(-this.vertices[1, 1] / 2, -this.vertices[1, 0] / 2, this.vertices[1, 4]);
                gl.Vertex3f(this.vertices[1, 1] / 2, -this.vertices[1, 0] / 2, this.vertices[1, 4]);
                gl.End();

                // The inner top and bottom faces stop at the inner side walls, so the hollow's
                // outline is a closed rectangle.
                gl.Begin(gl.POLYGON);
                // Both x ends are inset by the side thickness, unlike the I-section's inner flange
                // faces, so this face is width - 2·side wide. Widths of 200 and 8 give 184.
                gl.Vertex3f(this.vertices[1, 1] / 2 - vertices[1, 3], this.vertices[1, 0] / 2 - this.vertices[1, 2], 0);
                gl.Vertex3f(-this.vertices[1, 1] / 2 + vertices[1, 3], this.vertices[1, 0] / 2 - this.vertices[1, 2], 0);
                gl.Vertex3f(-this.vertices[1, 1] / 2 + vertices[1, 3], this.vertices[1, 0] / 2 - this.vertices[1, 2], this.vertices[1, 4]);
                gl.Vertex3f(this.vertices[1, 1] / 2 - vertices[1, 3], this.vertices[1, 0] / 2 - this.vertices[1, 2], this.vertices[1, 4]);
                gl.End();

                gl.Begin(gl.POLYGON);
                // Inner bottom face at y = -(height/2 - top thickness), with the same inset x ends
                // as the inner top.
                gl.Vertex3f(this.vertices[1, 1] / 2 - vertices[1, 3], -this.vertices[1, 0] / 2 + this.vertices[1, 2], 0);
                gl.Vertex3f(-this.vertices[1, 1] / 2 + vertices[1, 3], -this.vertices[1, 0] / 2 + this.vertices[1, 2], 0);
                gl.Vertex3f(-this.vertices[1, 1] / 2 + vertices[1, 3], -this.vertices[1, 0] / 2 + this.vertices[1, 2], this.vertices[1, 4]);
                gl.Vertex3f(this.vertices[1, 1] / 2 - vertices[1, 3], -this.vertices[1, 0] / 2 + this.vertices[1, 2], this.vertices[1, 4]);
                gl.End();

                gl.Begin(gl.POLYGON);
                // Outer right wall at x = width/2, running the full height so that its edges meet
                // the outer top and bottom faces.
                gl.Vertex3f(this.vertices[1, 1] / 2, -this.vertices[1, 0] / 2, 0);
                gl.Vertex3f(this.vertices[1, 1] / 2, this.vertices[1, 0] / 2, 0);
                gl.Vertex3f(this.vertices[1, 1] / 2, this.vertices[1, 0] / 2, this.vertices[1, 4]);
                gl.Vertex3f(this.vertices[1, 1] / 2, -this.vertices[1, 0] / 2, this.vertices[1, 4]);
                gl.End();

                gl.Begin(gl.POLYGON);
                // Outer left wall at x = -width/2, the mirror of the right wall.
                gl.Vertex3f(-this.vertices[1, 1] / 2, -this.vertices[1, 0] / 2, 0);
                gl.Vertex3f(-this.vertices[1, 1] / 2, this.vertices[1, 0] / 2, 0);
                gl.Vertex3f(-this.vertices[1, 1] / 2, this.vertices[1, 0] / 2, this.vertices[1, 4]);
                gl.Vertex3f(-this.vertices[1, 1] / 2, -this.vertices[1, 0] / 2, this.vertices[1, 4]);
                gl.End();

                gl.Begin(gl.POLYGON);
                // Inner right wall at x = width/2 - side thickness, running only between the inner
                // top and bottom faces. Twice the side thickness must stay below the width, and
                // twice the top thickness below the height, or the hollow turns inside out.
                gl.Vertex3f(this.vertices[1, 1] / 2 - vertices[1, 3], -this.vertices[1, 0] / 2 + this.vertices[1, 2], 0);
                gl.Vertex3f(this.vertices[1, 1] / 2 - vertices[1, 3], this.vertices[1, 0] / 2 - this.vertices[1, 2], 0);
                gl.Vertex3f(this.vertices[1, 1] / 2 - vertices[1, 3], this.vertices[1, 0] / 2 - this.vertices[1, 2], this.vertices[1, 4]);
                gl.Vertex3f(this.vertices[1, 1] / 2 - vertices[1, 3], -this.vertices[1, 0] / 2 + this.vertices[1, 2], this.vertices[1, 4]);
                gl.End();

                gl.Begin(gl.POLYGON);
                // Inner left wall. Both the outer and inner outlines are closed loops, so the box
                // needs no tip faces and draws eight faces in all.
                gl.Vertex3f(-this.vertices[1, 1] / 2 + vertices[1, 3], -this.vertices[1, 0] / 2 + this.vertices[1, 2], 0);
                gl.Vertex3f(-this.vertices[1, 1] / 2 + vertices[1, 3], this.vertices[1, 0] / 2 - this.vertices[1, 2], 0);
                gl.Vertex3f(-this.vertices[1, 1] / 2 + vertices[1, 3], this.vertices[1, 0] / 2 - this.vertices[1, 2], this.vertices[1, 4]);
                gl.Vertex3f(-this.vertices[1, 1] / 2 + vertices[1, 3], -this.vertices[1, 0] / 2 + this.vertices[1, 2], this.vertices[1, 4]);
                gl.End();
            }
            else if (vertices[1, 8] == 3)
            {
                // The quadric is created at the start of each pipe draw and freed before the
                // branch ends, so no GLU object outlives the call. q is a native handle that only
                // the GLU calls below read.
                IntPtr q;
                q = glu.NewQuadric();
                // GLU_FILL makes the cylinder walls solid polygons rather than lines or points,
                // matching the filled faces in the other branches.
                glu.QuadricDrawStyle(q, glu.GLU_FILL);
                // Here vertices[1,1] is the outer radius, not a full width as in the other
                // profiles, so the same number gives a pipe twice as wide as the other shapes. The
                // cylinder runs along +Z from 0 to vertices[1,4], matching the polygon profiles.
                // It has 24 slices and one stack. gluCylinder draws only the curved wall, with no
                // end discs.
                glu.Cylinder(q, this.vertices[1, 1], this.vertices[1, 1], this.vertices[1, 4], 24, 1);
                // The bore radius is the outer radius minus the wall thickness vertices[1,2]; for
                // example, 100 and 8 give 92. The wall must be thinner than the radius for this
                // radius to stay positive.
                glu.Cylinder(q, this.vertices[1, 1] - vertices[1,2], this.vertices[1, 1] - vertices[1, 2], this.vertices[1, 4], 24, 1);
                // This must follow the last Cylinder call, since both cylinders use q. Without it,
                // every draw of a pipe would allocate another quadric. The pipe reads only
                // vertices[1,1], vertices[1,2] and vertices[1,4], so height and vertices[1,3] have
                // no effect here.
                glu.DeleteQuadric(q);
            }
            else if (vertices[1, 8] == 4)
            {
                // Channel profile. The web lies on the +X side at x = width/2, with its inner face
                // at width/2 - vertices[1,3], and the flanges open toward -X. For example, width
                // 100 and web 6 give a web from x = 44 to 50, with the flange tips at x = -50.
                gl.Begin(gl.POLYGON);
                // Outer top of the channel, spanning the full width, including over the web at +X.
                gl.Vertex3f(this.vertices[1, 1] / 2, this.vertices[1, 0] / 2, 0);
                gl.Vertex3f(-this.vertices[1, 1] / 2, this.vertices[1, 0] / 2, 0);
                gl.Vertex3f(-this.vertices[1, 1] / 2, this.vertices[1, 0] / 2, this.vertices[1, 4]);
                gl.Vertex3f(this.vertices[1, 1] / 2, this.vertices[1, 0] / 2, this.vertices[1, 4]);
                gl.End();

                gl.Begin(gl.POLYGON);
                // Outer bottom at y = -height/2, also the full width.
                gl.Vertex3f(this.vertices[1, 1] / 2, -this.vertices[1, 0] / 2, 0);
                gl.Vertex3f(-this.vertices[1, 1] / 2, -this.vertices[1, 0] / 2, 0);
                gl.Vertex3f(-this.vertices[1, 1] / 2, -this.vertices[1, 0] / 2, this.vertices[1, 4]);
                gl.Vertex3f(this.vertices[1, 1] / 2, -this.vertices[1, 0] / 2, this.vertices[1, 4]);
                gl.End();

                // The inner flange faces run from the open tip at -width/2 to the web's inner
                // face.
                gl.Begin(gl.POLYGON);
                // Underside of the upper flange. With height 80, width 100, flange 8 and web 6, it
                // lies at y = 32 and runs from x = 44 to -50.
                gl.Vertex3f(this.vertices[1, 1] / 2 - vertices[1, 3], this.vertices[1, 0] / 2 - this.vertices[1, 2], 0);
                gl.Vertex3f(-this.vertices[1, 1] / 2, this.vertices[1, 0] / 2 - this.vertices[1, 2], 0);
                gl.Vertex3f(-this.vertices[1, 1] / 2, this.vertices[1, 0] / 2 - this.vertices[1, 2], this.vertices[1, 4]);
                gl.Vertex3f(this.vertices[1, 1] / 2 - vertices[1, 3], this.vertices[1, 0] / 2 - this.vertices[1, 2], this.vertices[1, 4]);
                gl.End();

                gl.Begin(gl.POLYGON);
                // Top of the lower flange at y = -32 in the example, with the same x span as the
                // upper flange's underside.
                gl.Vertex3f(this.vertices[1, 1] / 2 - vertices[1, 3], -this.vertices[1, 0] / 2 + this.vertices[1, 2], 0);
                gl.Vertex3f(-this.vertices[1, 1] / 2, -this.vertices[1, 0] / 2 + this.vertices[1, 2], 0);
                gl.Vertex3f(-this.vertices[1, 1] / 2, -this.vertices[1, 0] / 2 + this.vertices[1, 2], this.vertices[1, 4]);
                gl.Vertex3f(this.vertices[1, 1] / 2 - vertices[1, 3], -this.vertices[1, 0] / 2 + this.vertices[1, 2], this.vertices[1, 4]);
                gl.End();

                // This full-height face at x = width/2 closes the back of the web, so the web
                // needs no separate tip faces.
                gl.Begin(gl.POLYGON);
                // Its corners lie on the outer top and bottom faces' edges at (width/2,
                // ±height/2): y = -40 to 40 in the example.
                gl.Vertex3f(this.vertices[1, 1] / 2, -this.vertices[1, 0] / 2, 0);
                gl.Vertex3f(this.vertices[1, 1] / 2, this.vertices[1, 0] / 2, 0);
                gl.Vertex3f(this.vertices[1, 1] / 2, this.vertices[1, 0] / 2, this.vertices[1, 4]);
                gl.Vertex3f(this.vertices[1, 1] / 2, -this.vertices[1, 0] / 2, this.vertices[1, 4]);
                gl.End();

                gl.Begin(gl.POLYGON);
                // Inner face of the web at x = width/2 - web thickness, spanning only between the
                // inner flange faces. In the example it sits at x = 44, from y = -32 to 32.
                gl.Vertex3f(this.vertices[1, 1] / 2 - vertices[1, 3], -this.vertices[1, 0] / 2 + this.vertices[1, 2], 0);
                gl.Vertex3f(this.vertices[1, 1] / 2 - vertices[1, 3], this.vertices[1, 0] / 2 - this.vertices[1, 2], 0);
                gl.Vertex3f(this.vertices[1, 1] / 2 - vertices[1, 3], this.vertices[1, 0] / 2 - this.vertices[1, 2], this.vertices[1, 4]);
                gl.Vertex3f(this.vertices[1, 1] / 2 - vertices[1, 3], -this.vertices[1, 0] / 2 + this.vertices[1, 2], this.vertices[1, 4]);
                gl.End();

                // Flange tips at x = -width/2, each one flange thickness tall.
                gl.Begin(gl.POLYGON);
                // Upper flange tip, from y = 40 down to 32 in the example.
                gl.Vertex3f(-this.vertices[1, 1] / 2, this.vertices[1, 0] / 2, 0);
                gl.Vertex3f(-this.vertices[1, 1] / 2, this.vertices[1, 0] / 2 - this.vertices[1, 2], 0);
                gl.Vertex3f(-this.vertices[1, 1] / 2, this.vertices[1, 0] / 2 - this.vertices[1, 2], this.vertices[1, 4]);
                gl.Vertex3f(-this.vertices[1, 1] / 2, this.vertices[1, 0] / 2, this.vertices[1, 4]);
                gl.End();

                gl.Begin(gl.POLYGON);
                // Lower flange tip, from y = -40 up to -32. With it, the channel has eight faces.
                gl.Vertex3f(-this.vertices[1, 1] / 2, -this.vertices[1, 0] / 2, 0);
                gl.Vertex3f(-this.vertices[1, 1] / 2, -this.vertices[1, 0] / 2 + this.vertices[1, 2], 0);
                gl.Vertex3f(-this.vertices[1, 1] / 2, -this.vertices[1, 0] / 2 + this.vertices[1, 2], this.vertices[1, 4]);
                gl.Vertex3f(-this.vertices[1, 1] / 2, -this.vertices[1, 0] / 2, this.vertices[1, 4]);
                gl.End();
            }
            else if (vertices[1, 8] == 5)
            {
                // Angle profile. The horizontal leg runs along the top at y = height/2, and the
                // vertical leg stands on the +X side. For example, width 100, height 80 and
                // thicknesses 8 and 6 give a horizontal leg from y = 32 to 40 and a vertical leg
                // from x = 44 to 50.
                gl.Begin(gl.POLYGON);
                // Top face of the angle, covering both legs across the full width at y = height/2.
                gl.Vertex3f(this.vertices[1, 1] / 2, this.vertices[1, 0] / 2, 0);
                gl.Vertex3f(-this.vertices[1, 1] / 2, this.vertices[1, 0] / 2, 0);
                gl.Vertex3f(-this.vertices[1, 1] / 2, this.vertices[1, 0] / 2, this.vertices[1, 4]);
                gl.Vertex3f(this.vertices[1, 1] / 2, this.vertices[1, 0] / 2, this.vertices[1, 4]);
                gl.End();

                // The bottom face covers only the end of the vertical leg, vertices[1,3] wide.
                gl.Begin(gl.POLYGON);
                // In the example, this face runs from x = 50 to 44 at y = -40.
                gl.Vertex3f(this.vertices[1, 1] / 2, -this.vertices[1, 0] / 2, 0);
                gl.Vertex3f(this.vertices[1, 1] / 2 - vertices[1, 3], -this.vertices[1, 0] / 2, 0);
                gl.Vertex3f(this.vertices[1, 1] / 2 - vertices[1, 3], -this.vertices[1, 0] / 2, this.vertices[1, 4]);
                gl.Vertex3f(this.vertices[1, 1] / 2, -this.vertices[1, 0] / 2, this.vertices[1, 4]);
                gl.End();

                gl.Begin(gl.POLYGON);
                // Underside of the horizontal leg at y = height/2 - vertices[1,2], running from
                // the vertical leg's inner face out to the tip. In the example, y = 32 and x runs
                // from 44 to -50.
                gl.Vertex3f(this.vertices[1, 1] / 2 - vertices[1, 3], this.vertices[1, 0] / 2 - this.vertices[1, 2], 0);
                gl.Vertex3f(-this.vertices[1, 1] / 2, this.vertices[1, 0] / 2 - this.vertices[1, 2], 0);
                gl.Vertex3f(-this.vertices[1, 1] / 2, this.vertices[1, 0] / 2 - this.vertices[1, 2], this.vertices[1, 4]);
                gl.Vertex3f(this.vertices[1, 1] / 2 - vertices[1, 3], this.vertices[1, 0] / 2 - this.vertices[1, 2], this.vertices[1, 4]);
                gl.End();

                gl.Begin(gl.POLYGON);
                // Outer face of the vertical leg at x = width/2, running the full height and
                // meeting both the top face and the short bottom face.
                gl.Vertex3f(this.vertices[1, 1] / 2, -this.vertices[1, 0] / 2, 0);
                gl.Vertex3f(this.vertices[1, 1] / 2, this.vertices[1, 0] / 2, 0);
                gl.Vertex3f(this.vertices[1, 1] / 2, this.vertices[1, 0] / 2, this.vertices[1, 4]);
                gl.Vertex3f(this.vertices[1, 1] / 2, -this.vertices[1, 0] / 2, this.vertices[1, 4]);
                gl.End();

                // The inner face of the vertical leg runs from the bottom up to the underside of
                // the horizontal leg.
                gl.Begin(gl.POLYGON);
                // In the example this face sits at x = 44, from y = -40 up to 32. The vertical
                // leg's thickness must stay below the width, and the horizontal leg's below the
                // height.
                gl.Vertex3f(this.vertices[1, 1] / 2 - vertices[1, 3], -this.vertices[1, 0] / 2, 0);
                gl.Vertex3f(this.vertices[1, 1] / 2 - vertices[1, 3], this.vertices[1, 0] / 2 - this.vertices[1, 2], 0);
                gl.Vertex3f(this.vertices[1, 1] / 2 - vertices[1, 3], this.vertices[1, 0] / 2 - this.vertices[1, 2], this.vertices[1, 4]);
                gl.Vertex3f(this.vertices[1, 1] / 2 - vertices[1, 3], -this.vertices[1, 0] / 2, this.vertices[1, 4]);
                gl.End();

                // Tip of the horizontal leg at x = -width/2, one thickness tall.
                gl.Begin(gl.POLYGON);
                // This sixth face closes the outline, which goes top, tip, underside of the
                // horizontal leg, inner vertical face, bottom, outer vertical face.
                gl.Vertex3f(-this.vertices[1, 1] / 2, this.vertices[1, 0] / 2, 0);
                gl.Vertex3f(-this.vertices[1, 1] / 2, this.vertices[1, 0] / 2 - this.vertices[1, 2], 0);
                gl.Vertex3f(-this.vertices[1, 1] / 2, this.vertices[1, 0] / 2 - this.vertices[1, 2], this.vertices[1, 4]);
                gl.Vertex3f(-this.vertices[1, 1] / 2, this.vertices[1, 0] / 2, this.vertices[1, 4]);
                gl.End();
            }
            else if (vertices[1, 8] == 6)
            {

                //Left beam
                gl.Begin(gl.POLYGON);
                // Each expression here is the type 4 channel shifted left by width/2 + gap/2,
                // where vertices[1,9] is the gap. The first x reduces to -gap/2, the outer web
                // face, and the second to -width - gap/2, the flange tips. The inner web face
                // below reduces to -vertices[1,3] - gap/2. With width 100 and gap 10, this channel
                // spans x = -105 to -5.
                gl.Vertex3f(this.vertices[1, 1] / 2 - this.vertices[1, 1]/2 - this.vertices[1,9]/2, this.vertices[1, 0] / 2, 0);
                // Both channels use the same width, so the pair is symmetric about x = 0 and spans
                // 2·width + gap in total: 100 and 10 give 210. vertices[1,9] is read only in this
                // branch and the type 7 branch.
                gl.Vertex3f(-this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1, 9] / 2, this.vertices[1, 0] / 2, 0);
                gl.Vertex3f(-this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1, 9] / 2, this.vertices[1, 0] / 2, this.vertices[1, 4]);
                gl.Vertex3f(this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1, 9] / 2, this.vertices[1, 0] / 2, this.vertices[1, 4]);
                gl.End();

                gl.Begin(gl.POLYGON);
                // Outer bottom of the left channel at y = -height/2, with the same x span as its
                // outer top.
                gl.Vertex3f(this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1, 9] / 2, -this.vertices[1, 0] / 2, 0);
                gl.Vertex3f(-this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1, 9] / 2, -this.vertices[1, 0] / 2, 0);
                gl.Vertex3f(-this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1, 9] / 2, -this.vertices[1, 0] / 2, this.vertices[1, 4]);
                gl.Vertex3f(this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1, 9] / 2, -this.vertices[1, 0] / 2, this.vertices[1, 4]);
                gl.End();

                gl.Begin(gl.POLYGON);
                // Underside of the left channel's upper flange, from its inner web face to its
                // tips. Web 6 and gap 10 give x = -11 to -105.
                gl.Vertex3f(this.vertices[1, 1] / 2 - vertices[1, 3] - this.vertices[1, 1] / 2 - this.vertices[1, 9] / 2, this.vertices[1, 0] / 2 - this.vertices[1, 2], 0);
                gl.Vertex3f(-this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1, 9] / 2, this.vertices[1, 0] / 2 - this.vertices[1, 2], 0);
                gl.Vertex3f(-this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1, 9] / 2, this.vertices[1, 0] / 2 - this.vertices[1, 2], this.vertices[1, 4]);
                gl.Vertex3f(this.vertices[1, 1] / 2 - vertices[1, 3] - this.vertices[1, 1] / 2 - this.vertices[1, 9] / 2, this.vertices[1, 0] / 2 - this.vertices[1, 2], this.vertices[1, 4]);
                gl.End();

                gl.Begin(gl.POLYGON);
                // Top of the left channel's lower flange, with the same x span at y = -height/2 +
                // flange thickness.
                gl.Vertex3f(this.vertices[1, 1] / 2 - vertices[1, 3] - this.vertices[1, 1] / 2 - this.vertices[1, 9] / 2, -this.vertices[1, 0] / 2 + this.vertices[1, 2], 0);
                gl.Vertex3f(-this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1, 9] / 2, -this.vertices[1, 0] / 2 + this.vertices[1, 2], 0);
                gl.Vertex3f(-this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1, 9] / 2, -this.vertices[1, 0] / 2 + this.vertices[1, 2], this.vertices[1, 4]);
                gl.Vertex3f(this.vertices[1, 1] / 2 - vertices[1, 3] - this.vertices[1, 1] / 2 - this.vertices[1, 9] / 2, -this.vertices[1, 0] / 2 + this.vertices[1, 2], this.vertices[1, 4]);
                gl.End();

                gl.Begin(gl.POLYGON);
                // Back of the left web at x = -gap/2, running the full height and facing the gap.
                // With a gap of 0, this face lies on x = 0 and coincides with the right channel's
                // back face.
                gl.Vertex3f(this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1, 9] / 2, -this.vertices[1, 0] / 2, 0);
                gl.Vertex3f(this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1, 9] / 2, this.vertices[1, 0] / 2, 0);
                gl.Vertex3f(this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1, 9] / 2, this.vertices[1, 0] / 2, this.vertices[1, 4]);
                gl.Vertex3f(this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1, 9] / 2, -this.vertices[1, 0] / 2, this.vertices[1, 4]);
                gl.End();

                gl.Begin(gl.POLYGON);
                // Inner face of the left web at -web - gap/2, which is -11 in the example, running
                // between the inner flange faces.
                gl.Vertex3f(this.vertices[1, 1] / 2 - vertices[1, 3] - this.vertices[1, 1] / 2 - this.vertices[1, 9] / 2, -this.vertices[1, 0] / 2 + this.vertices[1, 2], 0);
                gl.Vertex3f(this.vertices[1, 1] / 2 - vertices[1, 3] - this.vertices[1, 1] / 2 - this.vertices[1, 9] / 2, this.vertices[1, 0] / 2 - this.vertices[1, 2], 0);
                gl.Vertex3f(this.vertices[1, 1] / 2 - vertices[1, 3] - this.vertices[1, 1] / 2 - this.vertices[1, 9] / 2, this.vertices[1, 0] / 2 - this.vertices[1, 2], this.vertices[1, 4]);
                gl.Vertex3f(this.vertices[1, 1] / 2 - vertices[1, 3] - this.vertices[1, 1] / 2 - this.vertices[1, 9] / 2, -this.vertices[1, 0] / 2 + this.vertices[1, 2], this.vertices[1, 4]);
                gl.End();

                gl.Begin(gl.POLYGON);
                // Upper flange tip of the left channel at x = -width - gap/2, which is -105 in the
                // example.
                gl.Vertex3f(-this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1, 9] / 2, this.vertices[1, 0] / 2, 0);
                gl.Vertex3f(-this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1, 9] / 2, this.vertices[1, 0] / 2 - this.vertices[1, 2], 0);
                gl.Vertex3f(-this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1, 9] / 2, this.vertices[1, 0] / 2 - this.vertices[1, 2], this.vertices[1, 4]);
                gl.Vertex3f(-this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1, 9] / 2, this.vertices[1, 0] / 2, this.vertices[1, 4]);
                gl.End();

                gl.Begin(gl.POLYGON);
                // Lower flange tip of the left channel. With it, the left half has all eight
                // channel faces.
                gl.Vertex3f(-this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1, 9] / 2, -this.vertices[1, 0] / 2, 0);
                gl.Vertex3f(-this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1, 9] / 2, -this.vertices[1, 0] / 2 + this.vertices[1, 2], 0);
                gl.Vertex3f(-this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1, 9] / 2, -this.vertices[1, 0] / 2 + this.vertices[1, 2], this.vertices[1, 4]);
                gl.Vertex3f(-this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1, 9] / 2, -this.vertices[1, 0] / 2, this.vertices[1, 4]);
                gl.End();

                //Right Beam
                gl.Begin(gl.POLYGON);
                // The right channel negates each left-channel x expression, mirroring it about x =
                // 0, so the two webs sit back to back across the gap. With width 100 and gap 10,
                // this one spans x = 5 to 105, with its web at x = 5.
                gl.Vertex3f(-(this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1, 9] / 2), this.vertices[1, 0] / 2, 0);
                // The tip is written here as width/2 + width/2 + gap/2 rather than as a negation,
                // but it equals the -(-width/2 - width/2 - gap/2) used lower down. Both give width
                // + gap/2, which is 105 in the example.
                gl.Vertex3f(this.vertices[1, 1] / 2 + this.vertices[1, 1] / 2 + this.vertices[1, 9] / 2, this.vertices[1, 0] / 2, 0);
                gl.Vertex3f(this.vertices[1, 1] / 2 + this.vertices[1, 1] / 2 + this.vertices[1, 9] / 2, this.vertices[1, 0] / 2, this.vertices[1, 4]);
                gl.Vertex3f(-(this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1, 9] / 2), this.vertices[1, 0] / 2, this.vertices[1, 4]);
                gl.End();

                gl.Begin(gl.POLYGON);
                // Outer bottom of the right channel, from x = gap/2 to width + gap/2.
                gl.Vertex3f(-(this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1, 9] / 2), -this.vertices[1, 0] / 2, 0);
                gl.Vertex3f(this.vertices[1, 1] / 2 + this.vertices[1, 1] / 2 + this.vertices[1, 9] / 2, -this.vertices[1, 0] / 2, 0);
                gl.Vertex3f(this.vertices[1, 1] / 2 + this.vertices[1, 1] / 2 + this.vertices[1, 9] / 2, -this.vertices[1, 0] / 2, this.vertices[1, 4]);
                gl.Vertex3f(-(this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1, 9] / 2), -this.vertices[1, 0] / 2, this.vertices[1, 4]);
                gl.End();

                gl.Begin(gl.POLYGON);
                // Underside of the right channel's upper flange, from its inner web face at web +
                // gap/2 out to the tips. The example gives 11 to 105.
                gl.Vertex3f(-(this.vertices[1, 1] / 2 - vertices[1, 3] - this.vertices[1, 1] / 2 - this.vertices[1, 9] / 2), this.vertices[1, 0] / 2 - this.vertices[1, 2], 0);
                gl.Vertex3f(this.vertices[1, 1] / 2 + this.vertices[1, 1] / 2 + this.vertices[1, 9] / 2, this.vertices[1, 0] / 2 - this.vertices[1, 2], 0);
                gl.Vertex3f(this.vertices[1, 1] / 2 + this.vertices[1, 1] / 2 + this.vertices[1, 9] / 2, this.vertices[1, 0] / 2 - this.vertices[1, 2], this.vertices[1, 4]);
                gl.Vertex3f(-(this.vertices[1, 1] / 2 - vertices[1, 3] - this.vertices[1, 1] / 2 - this.vertices[1, 9] / 2), this.vertices[1, 0] / 2 - this.vertices[1, 2], this.vertices[1, 4]);
                gl.End();

                gl.Begin(gl.POLYGON);
                // Top of the right channel's lower flange, with the same x span at y = -height/2 +
                // flange thickness.
                gl.Vertex3f(-(this.vertices[1, 1] / 2 - vertices[1, 3] - this.vertices[1, 1] / 2 - this.vertices[1, 9] / 2), -this.vertices[1, 0] / 2 + this.vertices[1, 2], 0);
                gl.Vertex3f(this.vertices[1, 1] / 2 + this.vertices[1, 1] / 2 + this.vertices[1, 9] / 2, -this.vertices[1, 0] / 2 + this.vertices[1, 2], 0);
                gl.Vertex3f(this.vertices[1, 1] / 2 + this.vertices[1, 1] / 2 + this.vertices[1, 9] / 2, -this.vertices[1, 0] / 2 + this.vertices[1, 2], this.vertices[1, 4]);
                gl.Vertex3f(-(this.vertices[1, 1] / 2 - vertices[1, 3] - this.vertices[1, 1] / 2 - this.vertices[1, 9] / 2), -this.vertices[1, 0] / 2 + this.vertices[1, 2], this.vertices[1, 4]);
                gl.End();

                gl.Begin(gl.POLYGON);
                // Back of the right web at x = gap/2, which is 5 in the example, facing the left
                // channel's web across the gap.
                gl.Vertex3f(-(this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1, 9] / 2), -this.vertices[1, 0] / 2, 0);
                gl.Vertex3f(-(this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1, 9] / 2), this.vertices[1, 0] / 2, 0);
                gl.Vertex3f(-(this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1, 9] / 2), this.vertices[1, 0] / 2, this.vertices[1, 4]);
                gl.Vertex3f(-(this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1, 9] / 2), -this.vertices[1, 0] / 2, this.vertices[1, 4]);
                gl.End();

                gl.Begin(gl.POLYGON);
                // Inner face of the right web at x = web + gap/2, running between the inner flange
                // faces.
                gl.Vertex3f(-(this.vertices[1, 1] / 2 - vertices[1, 3] - this.vertices[1, 1] / 2 - this.vertices[1, 9] / 2), -this.vertices[1, 0] / 2 + this.vertices[1, 2], 0);
                gl.Vertex3f(-(this.vertices[1, 1] / 2 - vertices[1, 3] - this.vertices[1, 1] / 2 - this.vertices[1, 9] / 2), this.vertices[1, 0] / 2 - this.vertices[1, 2], 0);
                gl.Vertex3f(-(this.vertices[1, 1] / 2 - vertices[1, 3] - this.vertices[1, 1] / 2 - this.vertices[1, 9] / 2), this.vertices[1, 0] / 2 - this.vertices[1, 2], this.vertices[1, 4]);
                gl.Vertex3f(-(this.vertices[1, 1] / 2 - vertices[1, 3] - this.vertices[1, 1] / 2 - this.vertices[1, 9] / 2), -this.vertices[1, 0] / 2 + this.vertices[1, 2], this.vertices[1, 4]);
                gl.End();

                gl.Begin(gl.POLYGON);
                // -(-width/2 - width/2 - gap/2) reduces to width + gap/2, the flange tips of the
                // right channel.
                gl.Vertex3f(-(-this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1, 9] / 2), this.vertices[1, 0] / 2, 0);
                gl.Vertex3f(-(-this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1, 9] / 2), this.vertices[1, 0] / 2 - this.vertices[1, 2], 0);
                gl.Vertex3f(-(-this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1, 9] / 2), this.vertices[1, 0] / 2 - this.vertices[1, 2], this.vertices[1, 4]);
                gl.Vertex3f(-(-this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1, 9] / 2), this.vertices[1, 0] / 2, this.vertices[1, 4]);
                gl.End();

                gl.Begin(gl.POLYGON);
                // Lower flange tip of the right channel. With it, type 6 has drawn sixteen faces,
                // eight for each channel.
                gl.Vertex3f(-(-this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1, 9] / 2), -this.vertices[1, 0] / 2, 0);
                gl.Vertex3f(-(-this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1, 9] / 2), -this.vertices[1, 0] / 2 + this.vertices[1, 2], 0);
                gl.Vertex3f(-(-this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1, 9] / 2), -this.vertices[1, 0] / 2 + this.vertices[1, 2], this.vertices[1, 4]);
                gl.Vertex3f(-(-this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1, 9] / 2), -this.vertices[1, 0] / 2, this.vertices[1, 4]);
                gl.End();

            }
            else if (vertices[1, 8] == 7)
            {

                //Left beam
                gl.Begin(gl.POLYGON);
                // Placement matches type 6, but each half is the type 5 angle. The vertical legs
                // stand on either side of the gap at x = ±gap/2, and the horizontal legs run
                // outward along the top.
                gl.Vertex3f(this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1, 9] / 2, this.vertices[1, 0] / 2, 0);
                // Top of the left angle, from the vertical leg's outer face at -gap/2 to the tip
                // at -width - gap/2. Width 100 and gap 10 give -5 to -105.
                gl.Vertex3f(-this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1, 9] / 2, this.vertices[1, 0] / 2, 0);
                gl.Vertex3f(-this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1, 9] / 2, this.vertices[1, 0] / 2, this.vertices[1, 4]);
                gl.Vertex3f(this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1, 9] / 2, this.vertices[1, 0] / 2, this.vertices[1, 4]);
                gl.End();

                gl.Begin(gl.POLYGON);
                gl.Vertex3f(this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1, 9] / 2, -this.vertices[1, 0] / 2, 0);
                // The bottom face covers only the end of the vertical leg, from -gap/2 to
                // -vertices[1,3] - gap/2.
                gl.Vertex3f(this.vertices[1, 1] / 2 - this.vertices[1, 3] - this.vertices[1, 1] / 2 - this.vertices[1, 9] / 2, -this.vertices[1, 0] / 2, 0);
                gl.Vertex3f(this.vertices[1, 1] / 2 - this.vertices[1, 3] - this.vertices[1, 1] / 2 - this.vertices[1, 9] / 2, -this.vertices[1, 0] / 2, this.vertices[1, 4]);
                gl.Vertex3f(this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1, 9] / 2, -this.vertices[1, 0] / 2, this.vertices[1, 4]);
                gl.End();

                gl.Begin(gl.POLYGON);
                // Underside of the left horizontal leg at y = height/2 - vertices[1,2]. With
                // height 80, thicknesses 8 and 6 and gap 10, it lies at y = 32 from x = -11 to
                // -105.
                gl.Vertex3f(this.vertices[1, 1] / 2 - vertices[1, 3] - this.vertices[1, 1] / 2 - this.vertices[1, 9] / 2, this.vertices[1, 0] / 2 - this.vertices[1, 2], 0);
                gl.Vertex3f(-this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1, 9] / 2, this.vertices[1, 0] / 2 - this.vertices[1, 2], 0);
                gl.Vertex3f(-this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1, 9] / 2, this.vertices[1, 0] / 2 - this.vertices[1, 2], this.vertices[1, 4]);
                gl.Vertex3f(this.vertices[1, 1] / 2 - vertices[1, 3] - this.vertices[1, 1] / 2 - this.vertices[1, 9] / 2, this.vertices[1, 0] / 2 - this.vertices[1, 2], this.vertices[1, 4]);
                gl.End();

                gl.Begin(gl.POLYGON);
                // Outer face of the left vertical leg at x = -gap/2, running the full height and
                // facing the gap. A gap of 0 puts it on x = 0, coinciding with the right angle's
                // matching face.
                gl.Vertex3f(this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1, 9] / 2, -this.vertices[1, 0] / 2, 0);
                gl.Vertex3f(this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1, 9] / 2, this.vertices[1, 0] / 2, 0);
                gl.Vertex3f(this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1, 9] / 2, this.vertices[1, 0] / 2, this.vertices[1, 4]);
                gl.Vertex3f(this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1, 9] / 2, -this.vertices[1, 0] / 2, this.vertices[1, 4]);
                gl.End();

                gl.Begin(gl.POLYGON);
                // Inner face of the left vertical leg at -vertices[1,3] - gap/2, running from the
                // bottom up to the underside of the horizontal leg: y = -40 to 32 in the example.
                gl.Vertex3f(this.vertices[1, 1] / 2 - vertices[1, 3] - this.vertices[1, 1] / 2 - this.vertices[1, 9] / 2, -this.vertices[1, 0] / 2, 0);
                gl.Vertex3f(this.vertices[1, 1] / 2 - vertices[1, 3] - this.vertices[1, 1] / 2 - this.vertices[1, 9] / 2, this.vertices[1, 0] / 2 - this.vertices[1, 2], 0);
                gl.Vertex3f(this.vertices[1, 1] / 2 - vertices[1, 3] - this.vertices[1, 1] / 2 - this.vertices[1, 9] / 2, this.vertices[1, 0] / 2 - this.vertices[1, 2], this.vertices[1, 4]);
                gl.Vertex3f(this.vertices[1, 1] / 2 - vertices[1, 3] - this.vertices[1, 1] / 2 - this.vertices[1, 9] / 2, -this.vertices[1, 0] / 2, this.vertices[1, 4]);
                gl.End();

                gl.Begin(gl.POLYGON);
                // Tip of the left horizontal leg at -width - gap/2, one leg thickness tall. With
                // it, the left angle has all six faces.
                gl.Vertex3f(-this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1, 9] / 2, this.vertices[1, 0] / 2, 0);
                gl.Vertex3f(-this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1, 9] / 2, this.vertices[1, 0] / 2 - this.vertices[1, 2], 0);
                gl.Vertex3f(-this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1, 9] / 2, this.vertices[1, 0] / 2 - this.vertices[1, 2], this.vertices[1, 4]);
                gl.Vertex3f(-this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1, 9] / 2, this.vertices[1, 0] / 2, this.vertices[1, 4]);
                gl.End();

                //Right Beam
                gl.Begin(gl.POLYGON);
                // This is the mirror in x of the left angle, so its vertical leg starts at x =
                // gap/2 and its horizontal leg reaches x = width + gap/2.
                gl.Vertex3f(-(this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1, 9] / 2), this.vertices[1, 0] / 2, 0);
                // Top of the right angle, running from x = gap/2 to width + gap/2: 5 to 105 in the
                // example.
                gl.Vertex3f(this.vertices[1, 1] / 2 + this.vertices[1, 1] / 2 + this.vertices[1, 9] / 2, this.vertices[1, 0] / 2, 0);
                gl.Vertex3f(this.vertices[1, 1] / 2 + this.vertices[1, 1] / 2 + this.vertices[1, 9] / 2, this.vertices[1, 0] / 2, this.vertices[1, 4]);
                gl.Vertex3f(-(this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1, 9] / 2), this.vertices[1, 0] / 2, this.vertices[1, 4]);
                gl.End();

                gl.Begin(gl.POLYGON);
                // Bottom of the right vertical leg, from x = gap/2 to vertices[1,3] + gap/2: 5 to
                // 11 in the example.
                gl.Vertex3f(-(this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1, 9] / 2), -this.vertices[1, 0] / 2, 0);
                gl.Vertex3f(-(this.vertices[1, 1] / 2 - this.vertices[1, 3] - this.vertices[1, 1] / 2 - this.vertices[1, 9] / 2), -this.vertices[1, 0] / 2, 0);
                gl.Vertex3f(-(this.vertices[1, 1] / 2 - this.vertices[1, 3] - this.vertices[1, 1] / 2 - this.vertices[1, 9] / 2), -this.vertices[1, 0] / 2, this.vertices[1, 4]);
                gl.Vertex3f(-(this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1, 9] / 2), -this.vertices[1, 0] / 2, this.vertices[1, 4]);
                gl.End();

                gl.Begin(gl.POLYGON);
                // Underside of the right horizontal leg. Its outer end uses the negated tip
                // expression, which reduces to width + gap/2.
                gl.Vertex3f(-(this.vertices[1, 1] / 2 - this.vertices[1, 3] - this.vertices[1, 1] / 2 - this.vertices[1, 9] / 2), this.vertices[1, 0] / 2 - this.vertices[1, 2], 0);
                gl.Vertex3f(-(-this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1, 9] / 2), this.vertices[1, 0] / 2 - this.vertices[1, 2], 0);
                gl.Vertex3f(-(-this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1, 9] / 2), this.vertices[1, 0] / 2 - this.vertices[1, 2], this.vertices[1, 4]);
                gl.Vertex3f(-(this.vertices[1, 1] / 2 - this.vertices[1, 3] - this.vertices[1, 1] / 2 - this.vertices[1, 9] / 2), this.vertices[1, 0] / 2 - this.vertices[1, 2], this.vertices[1, 4]);
                gl.End();

                gl.Begin(gl.POLYGON);
                // Outer face of the right vertical leg at x = gap/2, running the full height and
                // facing the left angle across the gap.
                gl.Vertex3f(-(this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1, 9] / 2), -this.vertices[1, 0] / 2, 0);
                gl.Vertex3f(-(this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1, 9] / 2), this.vertices[1, 0] / 2, 0);
                gl.Vertex3f(-(this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1, 9] / 2), this.vertices[1, 0] / 2, this.vertices[1, 4]);
                gl.Vertex3f(-(this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1, 9] / 2), -this.vertices[1, 0] / 2, this.vertices[1, 4]);
                gl.End();

                gl.Begin(gl.POLYGON);
                // Inner face of the right vertical leg at x = vertices[1,3] + gap/2, running from
                // y = -height/2 up to height/2 - vertices[1,2].
                gl.Vertex3f(-(this.vertices[1, 1] / 2 - this.vertices[1, 3] - this.vertices[1, 1] / 2 - this.vertices[1, 9] / 2), -this.vertices[1, 0] / 2, 0);
                gl.Vertex3f(-(this.vertices[1, 1] / 2 - this.vertices[1, 3] - this.vertices[1, 1] / 2 - this.vertices[1, 9] / 2), this.vertices[1, 0] / 2 - this.vertices[1, 2], 0);
                gl.Vertex3f(-(this.vertices[1, 1] / 2 - this.vertices[1, 3] - this.vertices[1, 1] / 2 - this.vertices[1, 9] / 2), this.vertices[1, 0] / 2 - this.vertices[1, 2], this.vertices[1, 4]);
                gl.Vertex3f(-(this.vertices[1, 1] / 2 - this.vertices[1, 3] - this.vertices[1, 1] / 2 - this.vertices[1, 9] / 2), -this.vertices[1, 0] / 2, this.vertices[1, 4]);
                gl.End();

                gl.Begin(gl.POLYGON);
                // Tip of the right horizontal leg at width + gap/2. With it, type 7 has drawn
                // twelve faces, six for each angle.
                gl.Vertex3f(-(-this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1, 9] / 2), this.vertices[1, 0] / 2, 0);
                gl.Vertex3f(-(-this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1, 9] / 2), this.vertices[1, 0] / 2 - this.vertices[1, 2], 0);
                gl.Vertex3f(-(-this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1, 9] / 2), this.vertices[1, 0] / 2 - this.vertices[1, 2], this.vertices[1, 4]);
                gl.Vertex3f(-(-this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1, 9] / 2), this.vertices[1, 0] / 2, this.vertices[1, 4]);
                gl.End();

            }
            // Every branch falls through to this pop. Returning early from a branch would leave
            // the pushed matrix on the stack and displace everything drawn afterwards.
            gl.PopMatrix();
        }
    }
}
