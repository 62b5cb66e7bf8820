/*
 * Draws a section's wireframe outline with OpenGL line loops, one closed loop per flat face of a
 * cross-section stretched along the local Z axis. DrawEdges reads all its input from the vertices
 * array. Row 0 gives the position. Row 1 gives the cross-section sizes, the extrusion length,
 * three rotation angles, a shape code in vertices[1, 8] and, for the paired shapes, a gap in
 * vertices[1, 9]. It saves the modelview matrix, moves and turns into the section's local frame,
 * draws the outline for the chosen code and then restores the matrix. Shape codes other than 1
 * through 7 draw nothing.
 */
using System;
using OpenGL;
using openglFramework.Standard;
using openglFramework;

namespace CustomOpenGL
{
    [Serializable()] // NOTE that you need the Serializable statement if you want ECP3 to be able to save/restore the objects (it uses bindary serialization to save project infos)
    partial class Section: EntityProfessional
    {
        /// <summary>
        /// Names used in the comments below: H = vertices[1, 0], W = vertices[1, 1], t =
        /// vertices[1, 2], w = vertices[1, 3], L = vertices[1, 4], g = vertices[1, 9]. Every
        /// GL_LINE_LOOP here has four vertices, two at z = 0 and two at z = L, so each loop is one
        /// face of the cross-section stretched along local Z. The loop joins the fourth vertex back
        /// to the first, which closes the rectangle. The outlines are laid out around the local
        /// origin in X and Y.
        /// </summary>
        public override void DrawEdges()
        {
            //Draw the edges of the solid
            // Set the color of the solid
            gl.Color4ub(color.R, color.G, color.B, 180);
            // The alpha byte 180 is out of 255. With lighting off, the lines show the current
            // color directly instead of a lit shade.
            gl.Disable(gl.GL_LIGHTING);

            
            // This push pairs with the single PopMatrix at the end. Every branch, including a code
            // that matches none of them, falls through to that pop, so the matrix stack stays
            // balanced. An early return placed between them would leave the section's transform on
            // the stack.
            gl.PushMatrix();
            // Columns 0 to 2 of row 0 are the X, Y and Z offsets of the local origin.
            gl.Translatef(vertices[0, 0], vertices[0, 1], vertices[0, 2]); // move the drawing to the current section position
            // Rotate the drawing
            gl.Rotatef(vertices[1, 5], 1f, 0f, 0f);
            // Angles come from vertices[1, 5], [1, 6] and [1, 7], in degrees as Rotatef expects,
            // about X, Y and Z. Each call post-multiplies the current matrix, so geometry is
            // turned about Z first, then Y, then X, and is translated last. Reordering these calls
            // changes the orientation whenever more than one angle is nonzero.
            gl.Rotatef(vertices[1, 6], 0, 1f, 0);
            gl.Rotatef(vertices[1, 7], 0, 0, 1f);


            // Code 1 is an I-shaped outline: a top and a bottom flange, each W wide and t thick,
            // joined by a central web w thick. Example with H = 200, W = 100, t = 10 and w = 6:
            // the flange faces sit at y = ±100 and y = ±90, and the web faces at x = ±3.
            if (vertices[1, 8] == 1)
            {
                // The first four loops are the horizontal faces, each spanning the full width x =
                // -W/2 to W/2. They are the outer top and bottom at y = ±H/2, then the flange
                // undersides at y = ±(H/2 - t).
                gl.Begin(gl.GL_LINE_LOOP);
                // The vertices go two at z = 0, then two at z = L in reverse X order. This traces
                // the rectangle's perimeter instead of crossing it diagonally; every loop in this
                // method follows the same pattern.
                gl.Vertex3f(vertices[1, 1] / 2, vertices[1, 0] / 2, 0);
                gl.Vertex3f(-vertices[1, 1] / 2, vertices[1, 0] / 2, 0);
                gl.Vertex3f(-vertices[1, 1] / 2, vertices[1, 0] / 2, vertices[1, 4]);
                gl.Vertex3f(vertices[1, 1] / 2, vertices[1, 0] / 2, vertices[1, 4]);
                gl.End();

                gl.Begin(gl.GL_LINE_LOOP);
                gl.Vertex3f(vertices[1, 1] / 2, -vertices[1, 0] / 2, 0);
                gl.Vertex3f(-vertices[1, 1] / 2, -vertices[1, 0] / 2, 0);
                gl.Vertex3f(-vertices[1, 1] / 2, -vertices[1, 0] / 2, vertices[1, 4]);
                gl.Vertex3f(vertices[1, 1] / 2, -vertices[1, 0] / 2, vertices[1, 4]);
                gl.End();

                // The inner flange faces also run the full width. The web faces drawn later
                // therefore meet them partway along rather than at a shared corner.
                gl.Begin(gl.GL_LINE_LOOP);
                gl.Vertex3f(vertices[1, 1] / 2, vertices[1, 0] / 2 - vertices[1, 2], 0);
                gl.Vertex3f(-vertices[1, 1] / 2, vertices[1, 0] / 2 - vertices[1, 2], 0);
                gl.Vertex3f(-vertices[1, 1] / 2, vertices[1, 0] / 2 - vertices[1, 2], vertices[1, 4]);
                gl.Vertex3f(vertices[1, 1] / 2, vertices[1, 0] / 2 - vertices[1, 2], vertices[1, 4]);
                gl.End();

                gl.Begin(gl.GL_LINE_LOOP);
                gl.Vertex3f(vertices[1, 1] / 2, -vertices[1, 0] / 2 + vertices[1, 2], 0);
                gl.Vertex3f(-vertices[1, 1] / 2, -vertices[1, 0] / 2 + vertices[1, 2], 0);
                gl.Vertex3f(-vertices[1, 1] / 2, -vertices[1, 0] / 2 + vertices[1, 2], vertices[1, 4]);
                gl.Vertex3f(vertices[1, 1] / 2, -vertices[1, 0] / 2 + vertices[1, 2], vertices[1, 4]);
                gl.End();

                // These are the web faces at x = +w/2 and, in the next loop, x = -w/2. They run
                // only between the flange inner faces, from y = -H/2 + t to H/2 - t.
                gl.Begin(gl.GL_LINE_LOOP);
                gl.Vertex3f(vertices[1, 3] / 2, -vertices[1, 0] / 2 + vertices[1, 2], 0);
                gl.Vertex3f(vertices[1, 3] / 2, vertices[1, 0] / 2 - vertices[1, 2], 0);
                gl.Vertex3f(vertices[1, 3] / 2, vertices[1, 0] / 2 - vertices[1, 2], vertices[1, 4]);
                gl.Vertex3f(vertices[1, 3] / 2, -vertices[1, 0] / 2 + vertices[1, 2], vertices[1, 4]);
                gl.End();

                gl.Begin(gl.GL_LINE_LOOP);
                gl.Vertex3f(-vertices[1, 3] / 2, -vertices[1, 0] / 2 + vertices[1, 2], 0);
                gl.Vertex3f(-vertices[1, 3] / 2, vertices[1, 0] / 2 - vertices[1, 2], 0);
                gl.Vertex3f(-vertices[1, 3] / 2, vertices[1, 0] / 2 - vertices[1, 2], vertices[1, 4]);
                gl.Vertex3f(-vertices[1, 3] / 2, -vertices[1, 0] / 2 + vertices[1, 2], vertices[1, 4]);
                gl.End();

                // The last four loops are the flange ends. They are vertical strips at x = ±W/2,
                // from y = H/2 - t to H/2 at the top and from -H/2 to -H/2 + t at the bottom.
                gl.Begin(gl.GL_LINE_LOOP);
                gl.Vertex3f(-vertices[1, 1] / 2, vertices[1, 0] / 2, 0);
                gl.Vertex3f(-vertices[1, 1] / 2, vertices[1, 0] / 2 - vertices[1, 2], 0);
                gl.Vertex3f(-vertices[1, 1] / 2, vertices[1, 0] / 2 - vertices[1, 2], vertices[1, 4]);
                gl.Vertex3f(-vertices[1, 1] / 2, vertices[1, 0] / 2, vertices[1, 4]);
                gl.End();

                gl.Begin(gl.GL_LINE_LOOP);
                gl.Vertex3f(vertices[1, 1] / 2, vertices[1, 0] / 2, 0);
                gl.Vertex3f(vertices[1, 1] / 2, vertices[1, 0] / 2 - vertices[1, 2], 0);
                gl.Vertex3f(vertices[1, 1] / 2, vertices[1, 0] / 2 - vertices[1, 2], vertices[1, 4]);
                gl.Vertex3f(vertices[1, 1] / 2, vertices[1, 0] / 2, vertices[1, 4]);
                gl.End();

                gl.Begin(gl.GL_LINE_LOOP);
                gl.Vertex3f(-vertices[1, 1] / 2, -vertices[1, 0] / 2, 0);
                gl.Vertex3f(-vertices[1, 1] / 2, -vertices[1, 0] / 2 + vertices[1, 2], 0);
                gl.Vertex3f(-vertices[1, 1] / 2, -vertices[1, 0] / 2 + vertices[1, 2], vertices[1, 4]);
                gl.Vertex3f(-vertices[1, 1] / 2, -vertices[1, 0] / 2, vertices[1, 4]);
                gl.End();

                gl.Begin(gl.GL_LINE_LOOP);
                gl.Vertex3f(vertices[1, 1] / 2, -vertices[1, 0] / 2, 0);
                gl.Vertex3f(vertices[1, 1] / 2, -vertices[1, 0] / 2 + vertices[1, 2], 0);
                gl.Vertex3f(vertices[1, 1] / 2, -vertices[1, 0] / 2 + vertices[1, 2], vertices[1, 4]);
                gl.Vertex3f(vertices[1, 1] / 2, -vertices[1, 0] / 2, vertices[1, 4]);
                gl.End();
            }
            else if (vertices[1, 8] == 2)
            {
                // Code 2 is a hollow rectangle: an outer box W by H and an inner box (W - 2w) by
                // (H - 2t). So t is the top and bottom wall thickness and w is the side wall
                // thickness. Example with H = 100, W = 60, t = 5 and w = 4: the outer faces sit at
                // y = ±50 and x = ±30, and the inner faces at y = ±45 and x = ±26.
                gl.Begin(gl.GL_LINE_LOOP); //Top of the rectangle
                gl.Vertex3f(vertices[1, 1] / 2, vertices[1, 0] / 2, 0);
                gl.Vertex3f(-vertices[1, 1] / 2, vertices[1, 0] / 2, 0);
                gl.Vertex3f(-vertices[1, 1] / 2, vertices[1, 0] / 2, vertices[1, 4]);
                gl.Vertex3f(vertices[1, 1] / 2, vertices[1, 0] / 2, vertices[1, 4]);
                gl.End();

                gl.Begin(gl.GL_LINE_LOOP); //Bottom of the rectangle
                gl.Vertex3f(vertices[1, 1] / 2, -vertices[1, 0] / 2, 0);
                gl.Vertex3f(-vertices[1, 1] / 2, -vertices[1, 0] / 2, 0);
                gl.Vertex3f(-vertices[1, 1] / 2, -vertices[1, 0] / 2, vertices[1, 4]);
                gl.Vertex3f(vertices[1, 1] / 2, -vertices[1, 0] / 2, vertices[1, 4]);
                gl.End();

                // The inner top and bottom faces run from x = -W/2 + w to W/2 - w and end exactly
                // where the inner side faces begin. If 2w exceeds W, the two X ends swap and the
                // loop is still drawn, not skipped.
                gl.Begin(gl.GL_LINE_LOOP); //Top of the rectangle
                gl.Vertex3f(vertices[1, 1] / 2 - vertices[1, 3], vertices[1, 0] / 2 - vertices[1, 2], 0);
                gl.Vertex3f(-vertices[1, 1] / 2 + vertices[1, 3], vertices[1, 0] / 2 - vertices[1, 2], 0);
                gl.Vertex3f(-vertices[1, 1] / 2 + vertices[1, 3], vertices[1, 0] / 2 - vertices[1, 2], vertices[1, 4]);
                gl.Vertex3f(vertices[1, 1] / 2 - vertices[1, 3], vertices[1, 0] / 2 - vertices[1, 2], vertices[1, 4]);
                gl.End();

                gl.Begin(gl.GL_LINE_LOOP); //Bottom of the rectangle
                gl.Vertex3f(vertices[1, 1] / 2 - vertices[1, 3], -vertices[1, 0] / 2 + vertices[1, 2], 0);
                gl.Vertex3f(-vertices[1, 1] / 2 + vertices[1, 3], -vertices[1, 0] / 2 + vertices[1, 2], 0);
                gl.Vertex3f(-vertices[1, 1] / 2 + vertices[1, 3], -vertices[1, 0] / 2 + vertices[1, 2], vertices[1, 4]);
                gl.Vertex3f(vertices[1, 1] / 2 - vertices[1, 3], -vertices[1, 0] / 2 + vertices[1, 2], vertices[1, 4]);
                gl.End();

                // The outer side faces at x = ±W/2 span the full height, from -H/2 to H/2.
                gl.Begin(gl.GL_LINE_LOOP); //left of the rectangle
                gl.Vertex3f(vertices[1, 1] / 2, -vertices[1, 0] / 2, 0);
                gl.Vertex3f(vertices[1, 1] / 2, vertices[1, 0] / 2, 0);
                gl.Vertex3f(vertices[1, 1] / 2, vertices[1, 0] / 2, vertices[1, 4]);
                gl.Vertex3f(vertices[1, 1] / 2, -vertices[1, 0] / 2, vertices[1, 4]);
                gl.End();

                gl.Begin(gl.GL_LINE_LOOP); //Right of the rectangle
                gl.Vertex3f(-vertices[1, 1] / 2, -vertices[1, 0] / 2, 0);
                gl.Vertex3f(-vertices[1, 1] / 2, vertices[1, 0] / 2, 0);
                gl.Vertex3f(-vertices[1, 1] / 2, vertices[1, 0] / 2, vertices[1, 4]);
                gl.Vertex3f(-vertices[1, 1] / 2, -vertices[1, 0] / 2, vertices[1, 4]);
                gl.End();

                
                // The inner side faces sit at x = ±(W/2 - w) and span only from y = -H/2 + t to
                // H/2 - t.
                gl.Begin(gl.GL_LINE_LOOP);
                gl.Vertex3f(vertices[1, 1] / 2 - vertices[1, 3], -vertices[1, 0] / 2 + vertices[1, 2], 0);
                gl.Vertex3f(vertices[1, 1] / 2 - vertices[1, 3], vertices[1, 0] / 2 - vertices[1, 2], 0);
                gl.Vertex3f(vertices[1, 1] / 2 - vertices[1, 3], vertices[1, 0] / 2 - vertices[1, 2], vertices[1, 4]);
                gl.Vertex3f(vertices[1, 1] / 2 - vertices[1, 3], -vertices[1, 0] / 2 + vertices[1, 2], vertices[1, 4]);
                gl.End();


                gl.Begin(gl.GL_LINE_LOOP);
                gl.Vertex3f(-vertices[1, 1] / 2 + vertices[1, 3], -vertices[1, 0] / 2 + vertices[1, 2], 0);
                gl.Vertex3f(-vertices[1, 1] / 2 + vertices[1, 3], vertices[1, 0] / 2 - vertices[1, 2], 0);
                gl.Vertex3f(-vertices[1, 1] / 2 + vertices[1, 3], vertices[1, 0] / 2 - vertices[1, 2], vertices[1, 4]);
                gl.Vertex3f(-vertices[1, 1] / 2 + vertices[1, 3], -vertices[1, 0] / 2 + vertices[1, 2], vertices[1, 4]);
                gl.End();
            }
            else if (vertices[1, 8] == 3)
            {
                // Code 3 draws a tube with GLU cylinders instead of line loops. The quadric is
                // created and freed inside this branch, so none is kept between draws.
                nint q = glu.NewQuadric(); // Initialize the quadric
                glu.QuadricDrawStyle(q, gl.GLU_LINE); // Set the style of the cylinder
                // Here vertices[1, 1] is used whole as a radius, not halved as the other codes do.
                // gluCylinder builds along local +Z from z = 0 to L, with 24 slices around and one
                // stack, so there is a single segment along the length.
                glu.Cylinder(q, vertices[1, 1], vertices[1, 1], vertices[1, 4], 24, 1); // Draw the outer cylinder
                // The inner radius is vertices[1, 1] - t; for example, radius 50 with t = 5 gives
                // 45. The same quadric serves both calls because its draw style stays the same.
                glu.Cylinder(q, vertices[1, 1] - vertices[1, 2], vertices[1, 1] - vertices[1, 2], vertices[1, 4], 24, 1); // Draw the inner cylinder
                glu.DeleteQuadric(q); // Release the quadric
            }
            else if (vertices[1, 8] == 4)
            {
                // Code 4 is a channel with its web on the +X side. The web spans x = W/2 - w to
                // W/2 over the full height. Flanges t thick run from the web to x = -W/2, leaving
                // the -X side open. Example with W = 80 and w = 6: the web's inner face is at x =
                // 34 and the flange tips are at x = -40.
                gl.Begin(gl.GL_LINE_LOOP); //Top of the rectangle
                gl.Vertex3f(vertices[1, 1] / 2, vertices[1, 0] / 2, 0);
                gl.Vertex3f(-vertices[1, 1] / 2, vertices[1, 0] / 2, 0);
                gl.Vertex3f(-vertices[1, 1] / 2, vertices[1, 0] / 2, vertices[1, 4]);
                gl.Vertex3f(vertices[1, 1] / 2, vertices[1, 0] / 2, vertices[1, 4]);
                gl.End();

                gl.Begin(gl.GL_LINE_LOOP); //Bottom of the rectangle
                gl.Vertex3f(vertices[1, 1] / 2, -vertices[1, 0] / 2, 0);
                gl.Vertex3f(-vertices[1, 1] / 2, -vertices[1, 0] / 2, 0);
                gl.Vertex3f(-vertices[1, 1] / 2, -vertices[1, 0] / 2, vertices[1, 4]);
                gl.Vertex3f(vertices[1, 1] / 2, -vertices[1, 0] / 2, vertices[1, 4]);
                gl.End();

                // The inner flange faces stop at the web's inner face, x = W/2 - w, but reach all
                // the way to the open edge at x = -W/2.
                gl.Begin(gl.GL_LINE_LOOP); //Top of the rectangle
                gl.Vertex3f(vertices[1, 1] / 2 - vertices[1, 3], vertices[1, 0] / 2 - vertices[1, 2], 0);
                gl.Vertex3f(-vertices[1, 1] / 2, vertices[1, 0] / 2 - vertices[1, 2], 0);
                gl.Vertex3f(-vertices[1, 1] / 2, vertices[1, 0] / 2 - vertices[1, 2], vertices[1, 4]);
                gl.Vertex3f(vertices[1, 1] / 2 - vertices[1, 3], vertices[1, 0] / 2 - vertices[1, 2], vertices[1, 4]);
                gl.End();

                gl.Begin(gl.GL_LINE_LOOP); //Bottom of the rectangle
                gl.Vertex3f(vertices[1, 1] / 2 - vertices[1, 3], -vertices[1, 0] / 2 + vertices[1, 2], 0);
                gl.Vertex3f(-vertices[1, 1] / 2, -vertices[1, 0] / 2 + vertices[1, 2], 0);
                gl.Vertex3f(-vertices[1, 1] / 2, -vertices[1, 0] / 2 + vertices[1, 2], vertices[1, 4]);
                gl.Vertex3f(vertices[1, 1] / 2 - vertices[1, 3], -vertices[1, 0] / 2 + vertices[1, 2], vertices[1, 4]);
                gl.End();

                // These are the web faces: the outer one at x = W/2 over the full height, then the
                // inner one at x = W/2 - w between the flanges.
                gl.Begin(gl.GL_LINE_LOOP); //left of the rectangle
                gl.Vertex3f(vertices[1, 1] / 2, -vertices[1, 0] / 2, 0);
                gl.Vertex3f(vertices[1, 1] / 2, vertices[1, 0] / 2, 0);
                gl.Vertex3f(vertices[1, 1] / 2, vertices[1, 0] / 2, vertices[1, 4]);
                gl.Vertex3f(vertices[1, 1] / 2, -vertices[1, 0] / 2, vertices[1, 4]);
                gl.End();

                gl.Begin(gl.GL_LINE_LOOP); //Right of the rectangle
                gl.Vertex3f(vertices[1, 1] / 2 - vertices[1, 3], -vertices[1, 0] / 2 + vertices[1, 2], 0);
                gl.Vertex3f(vertices[1, 1] / 2 - vertices[1, 3], vertices[1, 0] / 2 - vertices[1, 2], 0);
                gl.Vertex3f(vertices[1, 1] / 2 - vertices[1, 3], vertices[1, 0] / 2 - vertices[1, 2], vertices[1, 4]);
                gl.Vertex3f(vertices[1, 1] / 2 - vertices[1, 3], -vertices[1, 0] / 2 + vertices[1, 2], vertices[1, 4]);
                gl.End();


                // These are the flange tips at x = -W/2. The top strip runs from y = H/2 - t to
                // H/2, and the bottom strip from -H/2 to -H/2 + t.
                gl.Begin(gl.GL_LINE_LOOP);
                gl.Vertex3f(-vertices[1, 1] / 2, vertices[1, 0] / 2, 0);
                gl.Vertex3f(-vertices[1, 1] / 2, vertices[1, 0] / 2 - vertices[1, 2], 0);
                gl.Vertex3f(-vertices[1, 1] / 2, vertices[1, 0] / 2 - vertices[1, 2], vertices[1, 4]);
                gl.Vertex3f(-vertices[1, 1] / 2, vertices[1, 0] / 2, vertices[1, 4]);
                gl.End();


                gl.Begin(gl.GL_LINE_LOOP);
                gl.Vertex3f(-vertices[1, 1] / 2, -vertices[1, 0] / 2, 0);
                gl.Vertex3f(-vertices[1, 1] / 2, -vertices[1, 0] / 2 + vertices[1, 2], 0);
                gl.Vertex3f(-vertices[1, 1] / 2, -vertices[1, 0] / 2 + vertices[1, 2], vertices[1, 4]);
                gl.Vertex3f(-vertices[1, 1] / 2, -vertices[1, 0] / 2, vertices[1, 4]);
                gl.End();
            }
            else if (vertices[1, 8] == 5)
            {
                // Code 5 is an angle. It has a vertical leg w thick on the +X side (x = W/2 - w to
                // W/2, full height) and a horizontal leg t thick along the top that reaches to x =
                // -W/2. Example with H = W = 100 and t = w = 8: the top leg's underside is at y =
                // 42 and the vertical leg's inner face is at x = 42.
                gl.Begin(gl.GL_LINE_LOOP); //Top of the rectangle
                gl.Vertex3f(vertices[1, 1] / 2, vertices[1, 0] / 2, 0);
                gl.Vertex3f(-vertices[1, 1] / 2, vertices[1, 0] / 2, 0);
                gl.Vertex3f(-vertices[1, 1] / 2, vertices[1, 0] / 2, vertices[1, 4]);
                gl.Vertex3f(vertices[1, 1] / 2, vertices[1, 0] / 2, vertices[1, 4]);
                gl.End();

                // The bottom face covers only the end of the vertical leg, from x = W/2 - w to
                // W/2.
                gl.Begin(gl.GL_LINE_LOOP); //Bottom of the rectangle
                gl.Vertex3f(vertices[1, 1] / 2, -vertices[1, 0] / 2, 0);
                gl.Vertex3f(vertices[1, 1] / 2 - vertices[1, 3], -vertices[1, 0] / 2, 0);
                gl.Vertex3f(vertices[1, 1] / 2 - vertices[1, 3], -vertices[1, 0] / 2, vertices[1, 4]);
                gl.Vertex3f(vertices[1, 1] / 2, -vertices[1, 0] / 2, vertices[1, 4]);
                gl.End();

                // This is the underside of the top leg, from its free end at x = -W/2 to the
                // vertical leg's inner face.
                gl.Begin(gl.GL_LINE_LOOP); //Top of the rectangle
                gl.Vertex3f(vertices[1, 1] / 2 - vertices[1, 3], vertices[1, 0] / 2 - vertices[1, 2], 0);
                gl.Vertex3f(-vertices[1, 1] / 2, vertices[1, 0] / 2 - vertices[1, 2], 0);
                gl.Vertex3f(-vertices[1, 1] / 2, vertices[1, 0] / 2 - vertices[1, 2], vertices[1, 4]);
                gl.Vertex3f(vertices[1, 1] / 2 - vertices[1, 3], vertices[1, 0] / 2 - vertices[1, 2], vertices[1, 4]);
                gl.End();

                gl.Begin(gl.GL_LINE_LOOP); //left of the rectangle
                gl.Vertex3f(vertices[1, 1] / 2, -vertices[1, 0] / 2, 0);
                gl.Vertex3f(vertices[1, 1] / 2, vertices[1, 0] / 2, 0);
                gl.Vertex3f(vertices[1, 1] / 2, vertices[1, 0] / 2, vertices[1, 4]);
                gl.Vertex3f(vertices[1, 1] / 2, -vertices[1, 0] / 2, vertices[1, 4]);
                gl.End();

                // This is the inner face of the vertical leg, from the bottom up to the underside
                // of the top leg.
                gl.Begin(gl.GL_LINE_LOOP); //Right of the rectangle
                gl.Vertex3f(vertices[1, 1] / 2 - vertices[1, 3], -vertices[1, 0] / 2, 0);
                gl.Vertex3f(vertices[1, 1] / 2 - vertices[1, 3], vertices[1, 0] / 2 - vertices[1, 2], 0);
                gl.Vertex3f(vertices[1, 1] / 2 - vertices[1, 3], vertices[1, 0] / 2 - vertices[1, 2], vertices[1, 4]);
                gl.Vertex3f(vertices[1, 1] / 2 - vertices[1, 3], -vertices[1, 0] / 2, vertices[1, 4]);
                gl.End();


                // This is the free end of the top leg at x = -W/2, only t high.
                gl.Begin(gl.GL_LINE_LOOP);
                gl.Vertex3f(-vertices[1, 1] / 2, vertices[1, 0] / 2, 0);
                gl.Vertex3f(-vertices[1, 1] / 2, vertices[1, 0] / 2 - vertices[1, 2], 0);
                gl.Vertex3f(-vertices[1, 1] / 2, vertices[1, 0] / 2 - vertices[1, 2], vertices[1, 4]);
                gl.Vertex3f(-vertices[1, 1] / 2, vertices[1, 0] / 2, vertices[1, 4]);
                gl.End();
            }
            else if (vertices[1, 8] == 6)
            {
                // Code 6 draws two code-4 channels back to back, with a gap g between their webs.
                // Each X expression simplifies: W/2 - W/2 - g/2 is -g/2, -W/2 - W/2 - g/2 is -W -
                // g/2, and W/2 - w - W/2 - g/2 is -w - g/2. The result is the code-4 outline
                // shifted by -(W + g)/2. Example with W = 80, w = 6 and g = 10: the left web spans
                // x = -11 to -5 and the flange tips sit at x = -85.
                gl.Begin(gl.GL_LINE_LOOP); //Top right of I
                gl.Vertex3f(vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2, vertices[1, 0] / 2, 0);
                gl.Vertex3f(-vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2, vertices[1, 0] / 2, 0);
                gl.Vertex3f(-vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2, vertices[1, 0] / 2, vertices[1, 4]);
                gl.Vertex3f(vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2, vertices[1, 0] / 2, vertices[1, 4]);
                gl.End();

                gl.Begin(gl.GL_LINE_LOOP); //Bottom right of I
                gl.Vertex3f(vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2, -vertices[1, 0] / 2, 0);
                gl.Vertex3f(-vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2, -vertices[1, 0] / 2, 0);
                gl.Vertex3f(-vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2, -vertices[1, 0] / 2, vertices[1, 4]);
                gl.Vertex3f(vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2, -vertices[1, 0] / 2, vertices[1, 4]);
                gl.End();

                // These are the inner flange faces of the left channel, from the tips to the web's
                // inner face at x = -w - g/2.
                gl.Begin(gl.GL_LINE_LOOP); //Top left of I
                gl.Vertex3f(vertices[1, 1] / 2 - vertices[1, 3] - vertices[1, 1] / 2 - vertices[1, 9] / 2, vertices[1, 0] / 2 - vertices[1, 2], 0);
                gl.Vertex3f(-vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2, vertices[1, 0] / 2 - vertices[1, 2], 0);
                gl.Vertex3f(-vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2, vertices[1, 0] / 2 - vertices[1, 2], vertices[1, 4]);
                gl.Vertex3f(vertices[1, 1] / 2 - vertices[1, 3] - vertices[1, 1] / 2 - vertices[1, 9] / 2, vertices[1, 0] / 2 - vertices[1, 2], vertices[1, 4]);
                gl.End();

                gl.Begin(gl.GL_LINE_LOOP); //Bottom left of I
                gl.Vertex3f(vertices[1, 1] / 2 - vertices[1, 3] - vertices[1, 1] / 2 - vertices[1, 9] / 2, -vertices[1, 0] / 2 + vertices[1, 2], 0);
                gl.Vertex3f(-vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2, -vertices[1, 0] / 2 + vertices[1, 2], 0);
                gl.Vertex3f(-vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2, -vertices[1, 0] / 2 + vertices[1, 2], vertices[1, 4]);
                gl.Vertex3f(vertices[1, 1] / 2 - vertices[1, 3] - vertices[1, 1] / 2 - vertices[1, 9] / 2, -vertices[1, 0] / 2 + vertices[1, 2], vertices[1, 4]);
                gl.End();

                // These are the left channel's web faces: x = -g/2 over the full height, facing
                // the gap, then x = -w - g/2 between the flanges.
                gl.Begin(gl.GL_LINE_LOOP); //left of the I right side
                gl.Vertex3f(vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2, -vertices[1, 0] / 2, 0);
                gl.Vertex3f(vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2, vertices[1, 0] / 2, 0);
                gl.Vertex3f(vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2, vertices[1, 0] / 2, vertices[1, 4]);
                gl.Vertex3f(vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2, -vertices[1, 0] / 2, vertices[1, 4]);
                gl.End();

                gl.Begin(gl.GL_LINE_LOOP); //Right of the I right inner
                gl.Vertex3f(vertices[1, 1] / 2 - vertices[1, 3] - vertices[1, 1] / 2 - vertices[1, 9] / 2, -vertices[1, 0] / 2 + vertices[1, 2], 0);
                gl.Vertex3f(vertices[1, 1] / 2 - vertices[1, 3] - vertices[1, 1] / 2 - vertices[1, 9] / 2, vertices[1, 0] / 2 - vertices[1, 2], 0);
                gl.Vertex3f(vertices[1, 1] / 2 - vertices[1, 3] - vertices[1, 1] / 2 - vertices[1, 9] / 2, vertices[1, 0] / 2 - vertices[1, 2], vertices[1, 4]);
                gl.Vertex3f(vertices[1, 1] / 2 - vertices[1, 3] - vertices[1, 1] / 2 - vertices[1, 9] / 2, -vertices[1, 0] / 2 + vertices[1, 2], vertices[1, 4]);
                gl.End();


                // These are the left channel's flange tips at x = -W - g/2, each t high.
                gl.Begin(gl.GL_LINE_LOOP); //Top left of I
                gl.Vertex3f(-vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2, vertices[1, 0] / 2, 0);
                gl.Vertex3f(-vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2, vertices[1, 0] / 2 - vertices[1, 2], 0);
                gl.Vertex3f(-vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2, vertices[1, 0] / 2 - vertices[1, 2], vertices[1, 4]);
                gl.Vertex3f(-vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2, vertices[1, 0] / 2, vertices[1, 4]);
                gl.End();

                gl.Begin(gl.GL_LINE_LOOP); //Bottom left of I
                gl.Vertex3f(-vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2, -vertices[1, 0] / 2, 0);
                gl.Vertex3f(-vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2, -vertices[1, 0] / 2 + vertices[1, 2], 0);
                gl.Vertex3f(-vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2, -vertices[1, 0] / 2 + vertices[1, 2], vertices[1, 4]);
                gl.Vertex3f(-vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2, -vertices[1, 0] / 2, vertices[1, 4]);
                gl.End();

                //Other side
                gl.Begin(gl.GL_LINE_LOOP); //Top right of I
                // The same eight loops repeat with every X value negated, which places the right
                // channel from x = g/2 to W + g/2 with its web toward the gap. Any change to the
                // left half must be repeated here, or the pair stops being symmetric.
                gl.Vertex3f(-(vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2), vertices[1, 0] / 2, 0);
                gl.Vertex3f(-(-vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2), vertices[1, 0] / 2, 0);
                gl.Vertex3f(-(-vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2), vertices[1, 0] / 2, vertices[1, 4]);
                gl.Vertex3f(-(vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2), vertices[1, 0] / 2, vertices[1, 4]);
                gl.End();

                gl.Begin(gl.GL_LINE_LOOP); //Bottom right of I
                gl.Vertex3f(-(vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2), -vertices[1, 0] / 2, 0);
                gl.Vertex3f(-(-vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2), -vertices[1, 0] / 2, 0);
                gl.Vertex3f(-(-vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2), -vertices[1, 0] / 2, vertices[1, 4]);
                gl.Vertex3f(-(vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2), -vertices[1, 0] / 2, vertices[1, 4]);
                gl.End();

                gl.Begin(gl.GL_LINE_LOOP); //Top left of I
                gl.Vertex3f(-(vertices[1, 1] / 2 - vertices[1, 3] - vertices[1, 1] / 2 - vertices[1, 9] / 2), vertices[1, 0] / 2 - vertices[1, 2], 0);
                gl.Vertex3f(-(-vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2), vertices[1, 0] / 2 - vertices[1, 2], 0);
                gl.Vertex3f(-(-vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2), vertices[1, 0] / 2 - vertices[1, 2], vertices[1, 4]);
                gl.Vertex3f(-(vertices[1, 1] / 2 - vertices[1, 3] - vertices[1, 1] / 2 - vertices[1, 9] / 2), vertices[1, 0] / 2 - vertices[1, 2], vertices[1, 4]);
                gl.End();

                gl.Begin(gl.GL_LINE_LOOP); //Bottom left of I
                gl.Vertex3f(-(vertices[1, 1] / 2 - vertices[1, 3] - vertices[1, 1] / 2 - vertices[1, 9] / 2), -vertices[1, 0] / 2 + vertices[1, 2], 0);
                gl.Vertex3f(-(-vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2), -vertices[1, 0] / 2 + vertices[1, 2], 0);
                gl.Vertex3f(-(-vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2), -vertices[1, 0] / 2 + vertices[1, 2], vertices[1, 4]);
                gl.Vertex3f(-(vertices[1, 1] / 2 - vertices[1, 3] - vertices[1, 1] / 2 - vertices[1, 9] / 2), -vertices[1, 0] / 2 + vertices[1, 2], vertices[1, 4]);
                gl.End();

                gl.Begin(gl.GL_LINE_LOOP); //left of the I right side
                gl.Vertex3f(-(vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2), -vertices[1, 0] / 2, 0);
                gl.Vertex3f(-(vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2), vertices[1, 0] / 2, 0);
                gl.Vertex3f(-(vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2), vertices[1, 0] / 2, vertices[1, 4]);
                gl.Vertex3f(-(vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2), -vertices[1, 0] / 2, vertices[1, 4]);
                gl.End();

                gl.Begin(gl.GL_LINE_LOOP); //Right of the I right inner
                gl.Vertex3f(-(vertices[1, 1] / 2 - vertices[1, 3] - vertices[1, 1] / 2 - vertices[1, 9] / 2), -vertices[1, 0] / 2 + vertices[1, 2], 0);
                gl.Vertex3f(-(vertices[1, 1] / 2 - vertices[1, 3] - vertices[1, 1] / 2 - vertices[1, 9] / 2), vertices[1, 0] / 2 - vertices[1, 2], 0);
                gl.Vertex3f(-(vertices[1, 1] / 2 - vertices[1, 3] - vertices[1, 1] / 2 - vertices[1, 9] / 2), vertices[1, 0] / 2 - vertices[1, 2], vertices[1, 4]);
                gl.Vertex3f(-(vertices[1, 1] / 2 - vertices[1, 3] - vertices[1, 1] / 2 - vertices[1, 9] / 2), -vertices[1, 0] / 2 + vertices[1, 2], vertices[1, 4]);
                gl.End();


                gl.Begin(gl.GL_LINE_LOOP); //Top left of I
                gl.Vertex3f(-(-vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2), vertices[1, 0] / 2, 0);
                gl.Vertex3f(-(-vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2), vertices[1, 0] / 2 - vertices[1, 2], 0);
                gl.Vertex3f(-(-vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2), vertices[1, 0] / 2 - vertices[1, 2], vertices[1, 4]);
                gl.Vertex3f(-(-vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2), vertices[1, 0] / 2, vertices[1, 4]);
                gl.End();

                gl.Begin(gl.GL_LINE_LOOP); //Bottom left of I
                gl.Vertex3f(-(-vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2), -vertices[1, 0] / 2, 0);
                gl.Vertex3f(-(-vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2), -vertices[1, 0] / 2 + vertices[1, 2], 0);
                gl.Vertex3f(-(-vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2), -vertices[1, 0] / 2 + vertices[1, 2], vertices[1, 4]);
                gl.Vertex3f(-(-vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2), -vertices[1, 0] / 2, vertices[1, 4]);
                gl.End();
            }
            else if (vertices[1, 8] == 7)
            {
                // Code 7 draws two code-5 angles back to back, g apart. The X expressions simplify
                // as in code 6 and shift the code-5 outline by -(W + g)/2. The left angle's
                // vertical leg spans x = -w - g/2 to -g/2 beside the gap, and its top leg reaches
                // outward to x = -W - g/2.
                gl.Begin(gl.GL_LINE_LOOP); //Top right of C
                gl.Vertex3f(vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2, vertices[1, 0] / 2, 0);
                gl.Vertex3f(-vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2, vertices[1, 0] / 2, 0);
                gl.Vertex3f(-vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2, vertices[1, 0] / 2, vertices[1, 4]);
                gl.Vertex3f(vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2, vertices[1, 0] / 2, vertices[1, 4]);
                gl.End();

                // The bottom face covers only the vertical leg, from x = -w - g/2 to -g/2.
                gl.Begin(gl.GL_LINE_LOOP); //Bottom right of C
                gl.Vertex3f(vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2, -vertices[1, 0] / 2, 0);
                gl.Vertex3f(vertices[1, 1] / 2 - vertices[1, 3] - vertices[1, 1] / 2 - vertices[1, 9] / 2, -vertices[1, 0] / 2, 0);
                gl.Vertex3f(vertices[1, 1] / 2 - vertices[1, 3] - vertices[1, 1] / 2 - vertices[1, 9] / 2, -vertices[1, 0] / 2, vertices[1, 4]);
                gl.Vertex3f(vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2, -vertices[1, 0] / 2, vertices[1, 4]);
                gl.End();

                gl.Begin(gl.GL_LINE_LOOP); //Top left of C
                gl.Vertex3f(vertices[1, 1] / 2 - vertices[1, 3] - vertices[1, 1] / 2 - vertices[1, 9] / 2, vertices[1, 0] / 2 - vertices[1, 2], 0);
                gl.Vertex3f(-vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2, vertices[1, 0] / 2 - vertices[1, 2], 0);
                gl.Vertex3f(-vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2, vertices[1, 0] / 2 - vertices[1, 2], vertices[1, 4]);
                gl.Vertex3f(vertices[1, 1] / 2 - vertices[1, 3] - vertices[1, 1] / 2 - vertices[1, 9] / 2, vertices[1, 0] / 2 - vertices[1, 2], vertices[1, 4]);
                gl.End();

                // This is the face toward the gap at x = -g/2, over the full height.
                gl.Begin(gl.GL_LINE_LOOP); //Bottom left of C
                gl.Vertex3f(vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2, -vertices[1, 0] / 2, 0);
                gl.Vertex3f(vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2, vertices[1, 0] / 2, 0);
                gl.Vertex3f(vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2, vertices[1, 0] / 2, vertices[1, 4]);
                gl.Vertex3f(vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2, -vertices[1, 0] / 2, vertices[1, 4]);
                gl.End();

                // This is the inner face of the vertical leg, from the bottom to the underside of
                // the top leg.
                gl.Begin(gl.GL_LINE_LOOP); //left of the C right side
                gl.Vertex3f(vertices[1, 1] / 2 - vertices[1, 3] - vertices[1, 1] / 2 - vertices[1, 9] / 2, -vertices[1, 0] / 2, 0);
                gl.Vertex3f(vertices[1, 1] / 2 - vertices[1, 3] - vertices[1, 1] / 2 - vertices[1, 9] / 2, vertices[1, 0] / 2 - vertices[1, 2], 0);
                gl.Vertex3f(vertices[1, 1] / 2 - vertices[1, 3] - vertices[1, 1] / 2 - vertices[1, 9] / 2, vertices[1, 0] / 2 - vertices[1, 2], vertices[1, 4]);
                gl.Vertex3f(vertices[1, 1] / 2 - vertices[1, 3] - vertices[1, 1] / 2 - vertices[1, 9] / 2, -vertices[1, 0] / 2, vertices[1, 4]);
                gl.End();


                // This is the outer end of the top leg at x = -W - g/2, t high.
                gl.Begin(gl.GL_LINE_LOOP); //Top left of C
                gl.Vertex3f(-vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2, vertices[1, 0] / 2, 0);
                gl.Vertex3f(-vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2, vertices[1, 0] / 2 - vertices[1, 2], 0);
                gl.Vertex3f(-vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2, vertices[1, 0] / 2 - vertices[1, 2], vertices[1, 4]);
                gl.Vertex3f(-vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2, vertices[1, 0] / 2, vertices[1, 4]);
                gl.End();

                //Other side
                gl.Begin(gl.GL_LINE_LOOP); //Top right of C
                // The six loops above repeat with X negated, placing the right angle from x = g/2
                // to W + g/2 with its vertical leg beside the gap. Example with W = 60, w = 6 and
                // g = 10: the legs span x = -11 to -5 and 5 to 11.
                gl.Vertex3f(-(vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2), vertices[1, 0] / 2, 0);
                gl.Vertex3f(-(-vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2), vertices[1, 0] / 2, 0);
                gl.Vertex3f(-(-vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2), vertices[1, 0] / 2, vertices[1, 4]);
                gl.Vertex3f(-(vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2), vertices[1, 0] / 2, vertices[1, 4]);
                gl.End();

                gl.Begin(gl.GL_LINE_LOOP); //Bottom right of C
                gl.Vertex3f(-(vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2), -vertices[1, 0] / 2, 0);
                gl.Vertex3f(-(vertices[1, 1] / 2 - vertices[1, 3] - vertices[1, 1] / 2 - vertices[1, 9] / 2), -vertices[1, 0] / 2, 0);
                gl.Vertex3f(-(vertices[1, 1] / 2 - vertices[1, 3] - vertices[1, 1] / 2 - vertices[1, 9] / 2), -vertices[1, 0] / 2, vertices[1, 4]);
                gl.Vertex3f(-(vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2), -vertices[1, 0] / 2, vertices[1, 4]);
                gl.End();

                gl.Begin(gl.GL_LINE_LOOP); //Top left of C
                gl.Vertex3f(-(vertices[1, 1] / 2 - vertices[1, 3] - vertices[1, 1] / 2 - vertices[1, 9] / 2), vertices[1, 0] / 2 - vertices[1, 2], 0);
                gl.Vertex3f(-(-vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2), vertices[1, 0] / 2 - vertices[1, 2], 0);
                gl.Vertex3f(-(-vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2), vertices[1, 0] / 2 - vertices[1, 2], vertices[1, 4]);
                gl.Vertex3f(-(vertices[1, 1] / 2 - vertices[1, 3] - vertices[1, 1] / 2 - vertices[1, 9] / 2), vertices[1, 0] / 2 - vertices[1, 2], vertices[1, 4]);
                gl.End();

                gl.Begin(gl.GL_LINE_LOOP); //left of the C right side
                gl.Vertex3f(-(vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2), -vertices[1, 0] / 2, 0);
                gl.Vertex3f(-(vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2), vertices[1, 0] / 2, 0);
                gl.Vertex3f(-(vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2), vertices[1, 0] / 2, vertices[1, 4]);
                gl.Vertex3f(-(vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2), -vertices[1, 0] / 2, vertices[1, 4]);
                gl.End();

                gl.Begin(gl.GL_LINE_LOOP); //Right of the C right inner
                gl.Vertex3f(-(vertices[1, 1] / 2 - vertices[1, 3] - vertices[1, 1] / 2 - vertices[1, 9] / 2), -vertices[1, 0] / 2, 0);
                gl.Vertex3f(-(vertices[1, 1] / 2 - vertices[1, 3] - vertices[1, 1] / 2 - vertices[1, 9] / 2), vertices[1, 0] / 2 - vertices[1, 2], 0);
                gl.Vertex3f(-(vertices[1, 1] / 2 - vertices[1, 3] - vertices[1, 1] / 2 - vertices[1, 9] / 2), vertices[1, 0] / 2 - vertices[1, 2], vertices[1, 4]);
                gl.Vertex3f(-(vertices[1, 1] / 2 - vertices[1, 3] - vertices[1, 1] / 2 - vertices[1, 9] / 2), -vertices[1, 0] / 2, vertices[1, 4]);
                gl.End();


                gl.Begin(gl.GL_LINE_LOOP); //Top left of C
                gl.Vertex3f(-(-vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2), vertices[1, 0] / 2, 0);
                gl.Vertex3f(-(-vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2), vertices[1, 0] / 2 - vertices[1, 2], 0);
                gl.Vertex3f(-(-vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2), vertices[1, 0] / 2 - vertices[1, 2], vertices[1, 4]);
                gl.Vertex3f(-(-vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2), vertices[1, 0] / 2, vertices[1, 4]);
                gl.End();
            }
            // This restores the matrix saved before the translate and rotations, so later drawing
            // happens in the caller's frame. Every path reaches it, including shape codes that no
            // branch handles.
            gl.PopMatrix();

        }
        
    }
}
