/*
 * Draws one structural cross-section as a wireframe. The local frame is moved to the point in
 * vertices[0,0..2] and turned by three angles. The code in vertices[1,8] then chooses a profile
 * outline, which is extruded from z = 0 to z = vertices[1,4]. Every flat face of the solid is a
 * GL_LINE_LOOP rectangle with two corners at z = 0 and two at the far end, so the loops together
 * trace every edge; the round profile uses GLU cylinders instead. Sizes come from row 1:
 * vertices[1,0] is the full y extent, vertices[1,1] the full x extent (the radius for the round
 * profile), vertices[1,2] a thickness measured in from the top and bottom faces, vertices[1,3] an
 * x thickness, and vertices[1,9] the gap between paired profiles.
 */
using System;
using System.Windows.Forms;

#region Using directives

using OpenGL;
using openglFramework.Standard;

#endregion


namespace CustomOpenGL
{
    partial class Section : EntityProfessional
    {
        #region Methods

        /// <summary>
        /// Reads its geometry only from the vertices array and issues immediate-mode OpenGL calls.
        /// A code in vertices[1,8] that matches no branch draws nothing, but the matrix is still
        /// pushed and popped.
        /// </summary>
        public override void DrawWireframe()
        {
           
           // Runs before any vertex is issued, so whatever color state it sets applies to every
           // line of the outline.
           this.SetOpenGLColor();
           // With lighting off, OpenGL colors the lines with the current color as it is. Otherwise
           // the lines would be shaded from whatever normal happens to be current, since none is
           // supplied here.
           gl.Disable( gl.GL_LIGHTING );
     
           // Saves the modelview matrix. The single PopMatrix at the end restores it on every
           // branch, including when no profile code matches, so the translation and rotations here
           // do not carry over to later drawing.
           gl.PushMatrix();

           // Places the profile origin at the point stored in row 0. The origin is the centre of
           // the cross-section at the z = 0 end.
           gl.Translatef(vertices[0, 0], vertices[0, 1], vertices[0, 2]);
           // Angles are in degrees. Because OpenGL post-multiplies, a vertex is turned about z
           // first, then y, then x, and only then translated. Example: with vertices[1,6] = 90 and
           // the other angles 0, the local +z extrusion axis maps to the caller's +x, so the
           // member runs along +x from the row-0 point.
           gl.Rotatef(vertices[1, 5], 1, 0, 0);
           gl.Rotatef(vertices[1, 6], 0, 1, 0);
           gl.Rotatef(vertices[1, 7], 0, 0, 1);
           
           
           if (vertices[1, 8] == 1.0f)
           {


               // Outer top face, the plane y = +height/2 across the full width. The four corners
               // go x first, then out along z, and LINE_LOOP adds the closing edge back to the
               // first corner.
               gl.Begin(gl.GL_LINE_LOOP);
               gl.Vertex3f(vertices[1, 1] / 2, vertices[1, 0] / 2, 0);
               gl.Vertex3f(-vertices[1, 1] / 2, vertices[1, 0] / 2, 0);
               gl.Vertex3f(-vertices[1, 1] / 2, vertices[1, 0] / 2, vertices[1, 4]);
               gl.Vertex3f(vertices[1, 1] / 2, vertices[1, 0] / 2, vertices[1, 4]);

               gl.End();


               // Outer bottom face, the mirror of the top at y = -height/2.
               gl.Begin(gl.GL_LINE_LOOP);
               gl.Vertex3f(vertices[1, 1] / 2, -vertices[1, 0] / 2, 0);
               gl.Vertex3f(-vertices[1, 1] / 2, -vertices[1, 0] / 2, 0);
               gl.Vertex3f(-vertices[1, 1] / 2, -vertices[1, 0] / 2, vertices[1, 4]);
               gl.Vertex3f(vertices[1, 1] / 2, -vertices[1, 0] / 2, vertices[1, 4]);

               gl.End();


               // Inner (web) faces


               gl.Begin(gl.GL_LINE_LOOP);
               // Underside of the top flange at y = height/2 - thickness. It spans the full width,
               // so its lengthwise edges at x = ±width/2 are shared with the flange-tip loops
               // further down.
               gl.Vertex3f(vertices[1, 1] / 2, vertices[1, 0] / 2 - vertices[1, 2], 0);
               gl.Vertex3f(-vertices[1, 1] / 2, vertices[1, 0] / 2 - vertices[1, 2], 0);
               gl.Vertex3f(-vertices[1, 1] / 2, vertices[1, 0] / 2 - vertices[1, 2], vertices[1, 4]);
               gl.Vertex3f(vertices[1, 1] / 2, vertices[1, 0] / 2 - vertices[1, 2], vertices[1, 4]);

               gl.End();


               gl.Begin(gl.GL_LINE_LOOP);
               // Top of the bottom flange at y = -height/2 + thickness; in the example that is y =
               // -90.
               gl.Vertex3f(vertices[1, 1] / 2, -vertices[1, 0] / 2 + vertices[1, 2], 0);
               gl.Vertex3f(-vertices[1, 1] / 2, -vertices[1, 0] / 2 + vertices[1, 2], 0);
               gl.Vertex3f(-vertices[1, 1] / 2, -vertices[1, 0] / 2 + vertices[1, 2], vertices[1, 4]);
               gl.Vertex3f(vertices[1, 1] / 2, -vertices[1, 0] / 2 + vertices[1, 2], vertices[1, 4]);

               gl.End();

               // Web face at x = +vertices[1,3]/2. It runs only between the two inner flange
               // planes, so it joins them without crossing the flanges.
               gl.Begin(gl.GL_LINE_LOOP);
               gl.Vertex3f(vertices[1, 3] / 2, -vertices[1, 0] / 2 + vertices[1, 2], 0);
               gl.Vertex3f(vertices[1, 3] / 2, vertices[1, 0] / 2 - vertices[1, 2], 0);
               gl.Vertex3f(vertices[1, 3] / 2, vertices[1, 0] / 2 - vertices[1, 2], vertices[1, 4]);
               gl.Vertex3f(vertices[1, 3] / 2, -vertices[1, 0] / 2 + vertices[1, 2], vertices[1, 4]);

               gl.End();

               // Opposite web face at x = -vertices[1,3]/2. Here the two web faces are
               // vertices[1,3] apart, whereas the other profiles measure vertices[1,3] in from an
               // outer edge.
               gl.Begin(gl.GL_LINE_LOOP);
               gl.Vertex3f(-vertices[1, 3] / 2, -vertices[1, 0] / 2 + vertices[1, 2], 0);
               gl.Vertex3f(-vertices[1, 3] / 2, vertices[1, 0] / 2 - vertices[1, 2], 0);
               gl.Vertex3f(-vertices[1, 3] / 2, vertices[1, 0] / 2 - vertices[1, 2], vertices[1, 4]);
               gl.Vertex3f(-vertices[1, 3] / 2, -vertices[1, 0] / 2 + vertices[1, 2], vertices[1, 4]);

               gl.End();




               gl.Begin(gl.GL_LINE_LOOP);

               gl.Vertex3f(-vertices[1, 1] / 2, vertices[1, 0] / 2, 0);
               gl.Vertex3f(-vertices[1, 1] / 2, vertices[1, 0] / 2 - vertices[1, 2], 0);
               gl.Vertex3f(-vertices[1, 1] / 2, vertices[1, 0] / 2 - vertices[1, 2], vertices[1, 4]);
               gl.Vertex3f(-vertices[1, 1] / 2, vertices[1, 0] / 2, vertices[1, 4]);

               gl.End();


               // Right tip of the top flange, with y running from height/2 down to height/2 -
               // thickness.
               gl.Begin(gl.GL_LINE_LOOP);

               gl.Vertex3f(vertices[1, 1] / 2, vertices[1, 0] / 2, 0);
               gl.Vertex3f(vertices[1, 1] / 2, vertices[1, 0] / 2 - vertices[1, 2], 0);
               gl.Vertex3f(vertices[1, 1] / 2, vertices[1, 0] / 2 - vertices[1, 2], vertices[1, 4]);
               gl.Vertex3f(vertices[1, 1] / 2, vertices[1, 0] / 2, vertices[1, 4]);

               gl.End();

               // Left tip of the bottom flange.
               gl.Begin(gl.GL_LINE_LOOP);
               gl.Vertex3f(-vertices[1, 1] / 2, -vertices[1, 0] / 2, 0);
               gl.Vertex3f(-vertices[1, 1] / 2, -vertices[1, 0] / 2 + vertices[1, 2], 0);
               gl.Vertex3f(-vertices[1, 1] / 2, -vertices[1, 0] / 2 + vertices[1, 2], vertices[1, 4]);
               gl.Vertex3f(-vertices[1, 1] / 2, -vertices[1, 0] / 2, vertices[1, 4]);

               gl.End();

               // Right tip of the bottom flange; in the example it lies at x = 50 between y = -100
               // and y = -90.
               gl.Begin(gl.GL_LINE_LOOP);
               gl.Vertex3f(vertices[1, 1] / 2, -vertices[1, 0] / 2, 0);
               gl.Vertex3f(vertices[1, 1] / 2, -vertices[1, 0] / 2 + vertices[1, 2], 0);
               gl.Vertex3f(vertices[1, 1] / 2, -vertices[1, 0] / 2 + vertices[1, 2], vertices[1, 4]);
               gl.Vertex3f(vertices[1, 1] / 2, -vertices[1, 0] / 2, vertices[1, 4]);

               gl.End();
           }
           else if (vertices[1, 8] == 2.0f)
           {
               // Code 2 is a hollow rectangle with walls vertices[1,2] thick at top and bottom and
               // vertices[1,3] thick at the sides. This loop is the outer top face across the full
               // width.
               gl.Begin(gl.GL_LINE_LOOP);

               gl.Vertex3f(vertices[1, 1] / 2, vertices[1, 0] / 2, 0);
               gl.Vertex3f(-vertices[1, 1] / 2, vertices[1, 0] / 2, 0);
               gl.Vertex3f(-vertices[1, 1] / 2, vertices[1, 0] / 2, vertices[1, 4]);
               gl.Vertex3f(vertices[1, 1] / 2, vertices[1, 0] / 2, vertices[1, 4]);

               gl.End();


               // Outer bottom face, full width.
               gl.Begin(gl.GL_LINE_LOOP);

               gl.Vertex3f(vertices[1, 1] / 2, -vertices[1, 0] / 2, 0);
               gl.Vertex3f(-vertices[1, 1] / 2, -vertices[1, 0] / 2, 0);
               gl.Vertex3f(-vertices[1, 1] / 2, -vertices[1, 0] / 2, vertices[1, 4]);
               gl.Vertex3f(vertices[1, 1] / 2, -vertices[1, 0] / 2, vertices[1, 4]);

               gl.End();

               //Inner Faces

               gl.Begin(gl.GL_LINE_LOOP);

               // Inner top face, narrowed at each end by the side wall: x runs from width/2 -
               // vertices[1,3] to its negative. Example: width 100, height 200 and walls of 10 and
               // 5 give inner corners at x = ±45, y = ±90.
               gl.Vertex3f(vertices[1, 1] / 2 - vertices[1, 3], vertices[1, 0] / 2 - vertices[1, 2], 0);
               gl.Vertex3f(-vertices[1, 1] / 2 + vertices[1, 3], vertices[1, 0] / 2 - vertices[1, 2], 0);
               gl.Vertex3f(-vertices[1, 1] / 2 + vertices[1, 3], vertices[1, 0] / 2 - vertices[1, 2], vertices[1, 4]);
               gl.Vertex3f(vertices[1, 1] / 2 - vertices[1, 3], vertices[1, 0] / 2 - vertices[1, 2], vertices[1, 4]);

               gl.End();


               // Inner bottom face, with the same x span as the inner top.
               gl.Begin(gl.GL_LINE_LOOP);

               gl.Vertex3f(vertices[1, 1] / 2 - vertices[1, 3], -vertices[1, 0] / 2 + vertices[1, 2], 0);
               gl.Vertex3f(-vertices[1, 1] / 2 + vertices[1, 3], -vertices[1, 0] / 2 + vertices[1, 2], 0);
               gl.Vertex3f(-vertices[1, 1] / 2 + vertices[1, 3], -vertices[1, 0] / 2 + vertices[1, 2], vertices[1, 4]);
               gl.Vertex3f(vertices[1, 1] / 2 - vertices[1, 3], -vertices[1, 0] / 2 + vertices[1, 2], vertices[1, 4]);

               gl.End();

               // Outer right face at x = +width/2, full height.
               gl.Begin(gl.GL_LINE_LOOP);

               gl.Vertex3f(vertices[1, 1] / 2, -vertices[1, 0] / 2, 0);
               gl.Vertex3f(vertices[1, 1] / 2, vertices[1, 0] / 2, 0);
               gl.Vertex3f(vertices[1, 1] / 2, vertices[1, 0] / 2, vertices[1, 4]);
               gl.Vertex3f(vertices[1, 1] / 2, -vertices[1, 0] / 2, vertices[1, 4]);

               gl.End();

               // Outer left face at x = -width/2, full height.
               gl.Begin(gl.GL_LINE_LOOP);

               gl.Vertex3f(-vertices[1, 1] / 2, -vertices[1, 0] / 2, 0);
               gl.Vertex3f(-vertices[1, 1] / 2, vertices[1, 0] / 2, 0);
               gl.Vertex3f(-vertices[1, 1] / 2, vertices[1, 0] / 2, vertices[1, 4]);
               gl.Vertex3f(-vertices[1, 1] / 2, -vertices[1, 0] / 2, vertices[1, 4]);

               gl.End();

               // Inner right face. It spans only between the inner top and bottom planes, so it
               // meets their edges.
               gl.Begin(gl.GL_LINE_LOOP);

               gl.Vertex3f(vertices[1, 1] / 2 - vertices[1, 3], -vertices[1, 0] / 2 + vertices[1, 2], 0);
               gl.Vertex3f(vertices[1, 1] / 2 - vertices[1, 3], vertices[1, 0] / 2 - vertices[1, 2], 0);
               gl.Vertex3f(vertices[1, 1] / 2 - vertices[1, 3], vertices[1, 0] / 2 - vertices[1, 2], vertices[1, 4]);
               gl.Vertex3f(vertices[1, 1] / 2 - vertices[1, 3], -vertices[1, 0] / 2 + vertices[1, 2], vertices[1, 4]);

               gl.End();

               // Inner left face. Its corners coincide with the left ends of the two inner faces,
               // which closes the hole.
               gl.Begin(gl.GL_LINE_LOOP);

               gl.Vertex3f(-vertices[1, 1] / 2 + vertices[1, 3], -vertices[1, 0] / 2 + vertices[1, 2], 0);
               gl.Vertex3f(-vertices[1, 1] / 2 + vertices[1, 3], vertices[1, 0] / 2 - vertices[1, 2], 0);
               gl.Vertex3f(-vertices[1, 1] / 2 + vertices[1, 3], vertices[1, 0] / 2 - vertices[1, 2], vertices[1, 4]);
               gl.Vertex3f(-vertices[1, 1] / 2 + vertices[1, 3], -vertices[1, 0] / 2 + vertices[1, 2], vertices[1, 4]);

               gl.End();
           }
           else if (vertices[1, 8] == 3.0f)
           {
               // Code 3 is a round hollow section. A new GLU quadric is created on each call and
               // deleted after both cylinders are drawn.
               IntPtr c = glu.NewQuadric();
               // Line style makes GLU draw the cylinders as wire edges rather than filled
               // surfaces, matching the line loops of the other profiles.
               glu.QuadricDrawStyle(c, gl.GLU_LINE);

               // Outer wall. Here vertices[1,1] is used directly as the radius, not halved like
               // the width in the flat profiles. GLU draws along local +z from 0 to vertices[1,4]
               // with 24 slices and one stack, so the lengthwise lines fall on 24 evenly spaced
               // angles.
               glu.Cylinder(c, vertices[1, 1], vertices[1, 1], vertices[1, 4], 24, 1);
               // Inner wall, with the radius reduced by the wall thickness vertices[1,2]. Example:
               // radius 50 and thickness 5 give an inner radius of 45.
               glu.Cylinder(c, vertices[1, 1] - vertices[1, 2], vertices[1, 1] - vertices[1, 2], vertices[1, 4], 24, 1);
               // Released here, after its last use; the handle is kept only in the local variable.
               glu.DeleteQuadric(c);
           }
           else if (vertices[1, 8] == 4.0f)
           {

               // Code 4 is a channel. Its web is on the +x side and vertices[1,3] thick, and its
               // flanges are vertices[1,2] thick and run to the open side at x = -width/2. This
               // loop is the outer top face, full width.
               gl.Begin(gl.GL_LINE_LOOP);

               gl.Vertex3f(vertices[1, 1] / 2, vertices[1, 0] / 2, 0);
               gl.Vertex3f(-vertices[1, 1] / 2, vertices[1, 0] / 2, 0);
               gl.Vertex3f(-vertices[1, 1] / 2, vertices[1, 0] / 2, vertices[1, 4]);
               gl.Vertex3f(vertices[1, 1] / 2, vertices[1, 0] / 2, vertices[1, 4]);

               gl.End();


               // Outer bottom face, full width.
               gl.Begin(gl.GL_LINE_LOOP);

               gl.Vertex3f(vertices[1, 1] / 2, -vertices[1, 0] / 2, 0);
               gl.Vertex3f(-vertices[1, 1] / 2, -vertices[1, 0] / 2, 0);
               gl.Vertex3f(-vertices[1, 1] / 2, -vertices[1, 0] / 2, vertices[1, 4]);
               gl.Vertex3f(vertices[1, 1] / 2, -vertices[1, 0] / 2, vertices[1, 4]);

               gl.End();

               //Inner Faces

               gl.Begin(gl.GL_LINE_LOOP);

               // Underside of the top flange, from the web's inner face at x = width/2 -
               // vertices[1,3] to the open edge at -width/2. Example: width 100 and web 6 give x
               // from 44 to -50.
               gl.Vertex3f(vertices[1, 1] / 2 - vertices[1, 3], vertices[1, 0] / 2 - vertices[1, 2], 0);
               gl.Vertex3f(-vertices[1, 1] / 2, vertices[1, 0] / 2 - vertices[1, 2], 0);
               gl.Vertex3f(-vertices[1, 1] / 2, vertices[1, 0] / 2 - vertices[1, 2], vertices[1, 4]);
               gl.Vertex3f(vertices[1, 1] / 2 - vertices[1, 3], vertices[1, 0] / 2 - vertices[1, 2], vertices[1, 4]);

               gl.End();


               gl.Begin(gl.GL_LINE_LOOP);

               // Top of the bottom flange, with the same x span.
               gl.Vertex3f(vertices[1, 1] / 2 - vertices[1, 3], -vertices[1, 0] / 2 + vertices[1, 2], 0);
               gl.Vertex3f(-vertices[1, 1] / 2, -vertices[1, 0] / 2 + vertices[1, 2], 0);
               gl.Vertex3f(-vertices[1, 1] / 2, -vertices[1, 0] / 2 + vertices[1, 2], vertices[1, 4]);
               gl.Vertex3f(vertices[1, 1] / 2 - vertices[1, 3], -vertices[1, 0] / 2 + vertices[1, 2], vertices[1, 4]);

               gl.End();

               // Back of the web at x = +width/2, full height.
               gl.Begin(gl.GL_LINE_LOOP);

               gl.Vertex3f(vertices[1, 1] / 2, -vertices[1, 0] / 2, 0);
               gl.Vertex3f(vertices[1, 1] / 2, vertices[1, 0] / 2, 0);
               gl.Vertex3f(vertices[1, 1] / 2, vertices[1, 0] / 2, vertices[1, 4]);
               gl.Vertex3f(vertices[1, 1] / 2, -vertices[1, 0] / 2, vertices[1, 4]);

               gl.End();

               // Inner web face, between the two inner flange planes; in the example it lies at x
               // = 44 from y = -90 to 90.
               gl.Begin(gl.GL_LINE_LOOP);

               gl.Vertex3f(vertices[1, 1] / 2 - vertices[1, 3], -vertices[1, 0] / 2 + vertices[1, 2], 0);
               gl.Vertex3f(vertices[1, 1] / 2 - vertices[1, 3], vertices[1, 0] / 2 - vertices[1, 2], 0);
               gl.Vertex3f(vertices[1, 1] / 2 - vertices[1, 3], vertices[1, 0] / 2 - vertices[1, 2], vertices[1, 4]);
               gl.Vertex3f(vertices[1, 1] / 2 - vertices[1, 3], -vertices[1, 0] / 2 + vertices[1, 2], vertices[1, 4]);

               gl.End();

               // Open-side tip of the top flange, only the flange thickness tall.
               gl.Begin(gl.GL_LINE_LOOP);

               gl.Vertex3f(-vertices[1, 1] / 2, vertices[1, 0] / 2, 0);
               gl.Vertex3f(-vertices[1, 1] / 2, vertices[1, 0] / 2 - vertices[1, 2], 0);
               gl.Vertex3f(-vertices[1, 1] / 2, vertices[1, 0] / 2 - vertices[1, 2], vertices[1, 4]);
               gl.Vertex3f(-vertices[1, 1] / 2, vertices[1, 0] / 2, vertices[1, 4]);

               gl.End();

               // Open-side tip of the bottom flange. With the previous loop it closes the outline
               // at x = -width/2.
               gl.Begin(gl.GL_LINE_LOOP);

               gl.Vertex3f(-vertices[1, 1] / 2, -vertices[1, 0] / 2, 0);
               gl.Vertex3f(-vertices[1, 1] / 2, -vertices[1, 0] / 2 + vertices[1, 2], 0);
               gl.Vertex3f(-vertices[1, 1] / 2, -vertices[1, 0] / 2 + vertices[1, 2], vertices[1, 4]);
               gl.Vertex3f(-vertices[1, 1] / 2, -vertices[1, 0] / 2, vertices[1, 4]);

               gl.End();

           }
           else if (vertices[1, 8] == 5.0f)
           {


               // Code 5 is an angle. It has a vertical leg vertices[1,3] thick on the +x side and
               // a horizontal leg vertices[1,2] thick along the top. This loop is the top face
               // across the full width.
               gl.Begin(gl.GL_LINE_LOOP);

               gl.Vertex3f(vertices[1, 1] / 2, vertices[1, 0] / 2, 0);
               gl.Vertex3f(-vertices[1, 1] / 2, vertices[1, 0] / 2, 0);
               gl.Vertex3f(-vertices[1, 1] / 2, vertices[1, 0] / 2, vertices[1, 4]);
               gl.Vertex3f(vertices[1, 1] / 2, vertices[1, 0] / 2, vertices[1, 4]);

               gl.End();


               // The bottom face exists only under the vertical leg, from x = width/2 to width/2 -
               // vertices[1,3]. Example: width 100 and thickness 6 give x from 50 to 44.
               gl.Begin(gl.GL_LINE_LOOP);

               gl.Vertex3f(vertices[1, 1] / 2, -vertices[1, 0] / 2, 0);
               gl.Vertex3f(vertices[1, 1] / 2 - vertices[1, 3], -vertices[1, 0] / 2, 0);
               gl.Vertex3f(vertices[1, 1] / 2 - vertices[1, 3], -vertices[1, 0] / 2, vertices[1, 4]);
               gl.Vertex3f(vertices[1, 1] / 2, -vertices[1, 0] / 2, vertices[1, 4]);

               gl.End();

               //Inner Faces

               gl.Begin(gl.GL_LINE_LOOP);

               // Underside of the horizontal leg, from the vertical leg's inner face out to x =
               // -width/2.
               gl.Vertex3f(vertices[1, 1] / 2 - vertices[1, 3], vertices[1, 0] / 2 - vertices[1, 2], 0);
               gl.Vertex3f(-vertices[1, 1] / 2, vertices[1, 0] / 2 - vertices[1, 2], 0);
               gl.Vertex3f(-vertices[1, 1] / 2, vertices[1, 0] / 2 - vertices[1, 2], vertices[1, 4]);
               gl.Vertex3f(vertices[1, 1] / 2 - vertices[1, 3], vertices[1, 0] / 2 - vertices[1, 2], vertices[1, 4]);

               gl.End();


               // Outer face of the vertical leg at x = +width/2, full height.
               gl.Begin(gl.GL_LINE_LOOP);

               gl.Vertex3f(vertices[1, 1] / 2, vertices[1, 0] / 2, 0);
               gl.Vertex3f(vertices[1, 1] / 2, -vertices[1, 0] / 2, 0);
               gl.Vertex3f(vertices[1, 1] / 2, -vertices[1, 0] / 2, vertices[1, 4]);
               gl.Vertex3f(vertices[1, 1] / 2, vertices[1, 0] / 2, vertices[1, 4]);

               gl.End();

               // Inner face of the vertical leg, from the bottom at -height/2 up to the horizontal
               // leg's underside, so it meets that loop at the inside corner.
               gl.Begin(gl.GL_LINE_LOOP);

               gl.Vertex3f(vertices[1, 1] / 2 - vertices[1, 3], -vertices[1, 0] / 2, 0);
               gl.Vertex3f(vertices[1, 1] / 2 - vertices[1, 3], vertices[1, 0] / 2 - vertices[1, 2], 0);
               gl.Vertex3f(vertices[1, 1] / 2 - vertices[1, 3], vertices[1, 0] / 2 - vertices[1, 2], vertices[1, 4]);
               gl.Vertex3f(vertices[1, 1] / 2 - vertices[1, 3], -vertices[1, 0] / 2, vertices[1, 4]);

               gl.End();

               // Tip of the horizontal leg at x = -width/2, only its thickness tall. Together the
               // six loops close the L outline.
               gl.Begin(gl.GL_LINE_LOOP);

               gl.Vertex3f(-vertices[1, 1] / 2, vertices[1, 0] / 2, 0);
               gl.Vertex3f(-vertices[1, 1] / 2, vertices[1, 0] / 2 - vertices[1, 2], 0);
               gl.Vertex3f(-vertices[1, 1] / 2, vertices[1, 0] / 2 - vertices[1, 2], vertices[1, 4]);
               gl.Vertex3f(-vertices[1, 1] / 2, vertices[1, 0] / 2, vertices[1, 4]);

               gl.End();

           }
           else if (vertices[1, 8] == 6.0f)
           {

               //First faces
               gl.Begin(gl.GL_LINE_LOOP);

               // Code 6 places two channels of the code-4 shape back to back. Each x here is the
               // code-4 value shifted by -(width/2 + vertices[1,9]/2), so this copy's web back
               // lands at x = -vertices[1,9]/2 and its open side at -width - vertices[1,9]/2.
               // Example: width 100 and gap 10 give x from -5 to -105.
               gl.Vertex3f(vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2, vertices[1, 0] / 2, 0);
               gl.Vertex3f(-vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2, vertices[1, 0] / 2, 0);
               gl.Vertex3f(-vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2, vertices[1, 0] / 2, vertices[1, 4]);
               gl.Vertex3f(vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2, vertices[1, 0] / 2, vertices[1, 4]);

               gl.End();


               gl.Begin(gl.GL_LINE_LOOP);

               // Bottom face of the left channel, over the same shifted span.
               gl.Vertex3f(vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2, -vertices[1, 0] / 2, 0);
               gl.Vertex3f(-vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2, -vertices[1, 0] / 2, 0);
               gl.Vertex3f(-vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2, -vertices[1, 0] / 2, vertices[1, 4]);
               gl.Vertex3f(vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2, -vertices[1, 0] / 2, vertices[1, 4]);

               gl.End();

               //Inner Faces

               gl.Begin(gl.GL_LINE_LOOP);

               // Underside of the top flange, from the shifted inner web face to the open edge.
               // With the example and a web of 6, x runs from -11 to -105.
               gl.Vertex3f(vertices[1, 1] / 2 - vertices[1, 3] - vertices[1, 1] / 2 - vertices[1, 9] / 2, vertices[1, 0] / 2 - vertices[1, 2], 0);
               gl.Vertex3f(-vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2, vertices[1, 0] / 2 - vertices[1, 2], 0);
               gl.Vertex3f(-vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2, vertices[1, 0] / 2 - vertices[1, 2], vertices[1, 4]);
               gl.Vertex3f(vertices[1, 1] / 2 - vertices[1, 3] - vertices[1, 1] / 2 - vertices[1, 9] / 2, vertices[1, 0] / 2 - vertices[1, 2], vertices[1, 4]);

               gl.End();


               gl.Begin(gl.GL_LINE_LOOP);

               // Top of the bottom flange, over the same span.
               gl.Vertex3f(vertices[1, 1] / 2 - vertices[1, 3] - vertices[1, 1] / 2 - vertices[1, 9] / 2, -vertices[1, 0] / 2 + vertices[1, 2], 0);
               gl.Vertex3f(-vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2, -vertices[1, 0] / 2 + vertices[1, 2], 0);
               gl.Vertex3f(-vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2, -vertices[1, 0] / 2 + vertices[1, 2], vertices[1, 4]);
               gl.Vertex3f(vertices[1, 1] / 2 - vertices[1, 3] - vertices[1, 1] / 2 - vertices[1, 9] / 2, -vertices[1, 0] / 2 + vertices[1, 2], vertices[1, 4]);

               gl.End();

               gl.Begin(gl.GL_LINE_LOOP);

               // Back of the web at x = -vertices[1,9]/2, full height. This face looks across the
               // gap at its twin.
               gl.Vertex3f(vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2, -vertices[1, 0] / 2, 0);
               gl.Vertex3f(vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2, vertices[1, 0] / 2, 0);
               gl.Vertex3f(vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2, vertices[1, 0] / 2, vertices[1, 4]);
               gl.Vertex3f(vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2, -vertices[1, 0] / 2, vertices[1, 4]);

               gl.End();

               gl.Begin(gl.GL_LINE_LOOP);

               // Inner web face between the inner flange planes, at x = -vertices[1,3] -
               // vertices[1,9]/2.
               gl.Vertex3f(vertices[1, 1] / 2 - vertices[1, 3] - vertices[1, 1] / 2 - vertices[1, 9] / 2, -vertices[1, 0] / 2 + vertices[1, 2], 0);
               gl.Vertex3f(vertices[1, 1] / 2 - vertices[1, 3] - vertices[1, 1] / 2 - vertices[1, 9] / 2, vertices[1, 0] / 2 - vertices[1, 2], 0);
               gl.Vertex3f(vertices[1, 1] / 2 - vertices[1, 3] - vertices[1, 1] / 2 - vertices[1, 9] / 2, vertices[1, 0] / 2 - vertices[1, 2], vertices[1, 4]);
               gl.Vertex3f(vertices[1, 1] / 2 - vertices[1, 3] - vertices[1, 1] / 2 - vertices[1, 9] / 2, -vertices[1, 0] / 2 + vertices[1, 2], vertices[1, 4]);

               gl.End();

               gl.Begin(gl.GL_LINE_LOOP);

               // Open-side tip of the top flange.
               gl.Vertex3f(-vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2, vertices[1, 0] / 2, 0);
               gl.Vertex3f(-vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2, vertices[1, 0] / 2 - vertices[1, 2], 0);
               gl.Vertex3f(-vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2, vertices[1, 0] / 2 - vertices[1, 2], vertices[1, 4]);
               gl.Vertex3f(-vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2, vertices[1, 0] / 2, vertices[1, 4]);

               gl.End();

               gl.Begin(gl.GL_LINE_LOOP);

               // Open-side tip of the bottom flange, which closes the left channel.
               gl.Vertex3f(-vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2, -vertices[1, 0] / 2, 0);
               gl.Vertex3f(-vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2, -vertices[1, 0] / 2 + vertices[1, 2], 0);
               gl.Vertex3f(-vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2, -vertices[1, 0] / 2 + vertices[1, 2], vertices[1, 4]);
               gl.Vertex3f(-vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2, -vertices[1, 0] / 2, vertices[1, 4]);

               gl.End();

               ///// Twin faces

               gl.Begin(gl.GL_LINE_LOOP);

               // The twin repeats the same eight loops with every x negated, mirroring the left
               // channel across x = 0. In the example its web back sits at x = +5 and its open
               // side at +105, which leaves a gap of vertices[1,9] between the two webs.
               gl.Vertex3f(-(vertices[1, 1] / 2 - vertices[1, 1] / 2 -vertices[1, 9] / 2), vertices[1, 0] / 2, 0);
               gl.Vertex3f(-(-vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2), vertices[1, 0] / 2, 0);
               gl.Vertex3f(-(-vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2), vertices[1, 0] / 2, vertices[1, 4]);
               gl.Vertex3f(-(vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2), vertices[1, 0] / 2, vertices[1, 4]);

               gl.End();


               gl.Begin(gl.GL_LINE_LOOP);

               // Mirrored bottom face.
               gl.Vertex3f(-(vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2), -vertices[1, 0] / 2, 0);
               gl.Vertex3f(-(-vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2), -vertices[1, 0] / 2, 0);
               gl.Vertex3f(-(-vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2), -vertices[1, 0] / 2, vertices[1, 4]);
               gl.Vertex3f(-(vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2), -vertices[1, 0] / 2, vertices[1, 4]);

               gl.End();

               //Inner Faces

               gl.Begin(gl.GL_LINE_LOOP);

               // Mirrored underside of the top flange, from x = +11 to +105 in the example.
               gl.Vertex3f(-(vertices[1, 1] / 2 - vertices[1, 3] - vertices[1, 1] / 2 - vertices[1, 9] / 2), vertices[1, 0] / 2 - vertices[1, 2], 0);
               gl.Vertex3f(-(-vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2), vertices[1, 0] / 2 - vertices[1, 2], 0);
               gl.Vertex3f(-(-vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2), vertices[1, 0] / 2 - vertices[1, 2], vertices[1, 4]);
               gl.Vertex3f(-(vertices[1, 1] / 2 - vertices[1, 3] - vertices[1, 1] / 2 - vertices[1, 9] / 2), vertices[1, 0] / 2 - vertices[1, 2], vertices[1, 4]);

               gl.End();


               gl.Begin(gl.GL_LINE_LOOP);

               // Mirrored top of the bottom flange.
               gl.Vertex3f(-(vertices[1, 1] / 2 - vertices[1, 3] - vertices[1, 1] / 2 - vertices[1, 9] / 2), -vertices[1, 0] / 2 + vertices[1, 2], 0);
               gl.Vertex3f(-(-vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2), -vertices[1, 0] / 2 + vertices[1, 2], 0);
               gl.Vertex3f(-(-vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2), -vertices[1, 0] / 2 + vertices[1, 2], vertices[1, 4]);
               gl.Vertex3f(-(vertices[1, 1] / 2 - vertices[1, 3] - vertices[1, 1] / 2 - vertices[1, 9] / 2), -vertices[1, 0] / 2 + vertices[1, 2], vertices[1, 4]);

               gl.End();
               

               gl.Begin(gl.GL_LINE_LOOP);

                    // Mirrored back of the web at x = +vertices[1,9]/2.
                    gl.Vertex3f(-(vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2), -vertices[1, 0] / 2, 0);
                    gl.Vertex3f(-(vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2), vertices[1, 0] / 2, 0);
                    gl.Vertex3f(-(vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2), vertices[1, 0] / 2, vertices[1, 4]);
                    gl.Vertex3f(-(vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2), -vertices[1, 0] / 2, vertices[1, 4]);

                gl.End();

                gl.Begin(gl.GL_LINE_LOOP);

                    // Mirrored inner web face.
                    gl.Vertex3f(-(vertices[1, 1] / 2 - vertices[1, 3] - vertices[1, 1] / 2 - vertices[1, 9] / 2), -vertices[1, 0] / 2 + vertices[1, 2], 0);
                    gl.Vertex3f(-(vertices[1, 1] / 2 - vertices[1, 3] - vertices[1, 1] / 2 - vertices[1, 9] / 2), vertices[1, 0] / 2 - vertices[1, 2], 0);
                    gl.Vertex3f(-(vertices[1, 1] / 2 - vertices[1, 3] - vertices[1, 1] / 2 - vertices[1, 9] / 2), vertices[1, 0] / 2 - vertices[1, 2], vertices[1, 4]);
                    gl.Vertex3f(-(vertices[1, 1] / 2 - vertices[1, 3] - vertices[1, 1] / 2 - vertices[1, 9] / 2), -vertices[1, 0] / 2 + vertices[1, 2], vertices[1, 4]);

                gl.End();

                gl.Begin(gl.GL_LINE_LOOP);

                    // Mirrored open-side tip of the top flange.
                    gl.Vertex3f(-(-vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2), vertices[1, 0] / 2, 0);
                    gl.Vertex3f(-(-vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2), vertices[1, 0] / 2 - vertices[1, 2], 0);
                    gl.Vertex3f(-(-vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2), vertices[1, 0] / 2 - vertices[1, 2], vertices[1, 4]);
                    gl.Vertex3f(-(-vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2), vertices[1, 0] / 2, vertices[1, 4]);

                gl.End();

                gl.Begin(gl.GL_LINE_LOOP);

                    // Mirrored open-side tip of the bottom flange. Both copies draw the same eight
                    // faces.
                    gl.Vertex3f(-(-vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2), -vertices[1, 0] / 2, 0);
                    gl.Vertex3f(-(-vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2), -vertices[1, 0] / 2 + vertices[1, 2], 0);
                    gl.Vertex3f(-(-vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2), -vertices[1, 0] / 2 + vertices[1, 2], vertices[1, 4]);
                    gl.Vertex3f(-(-vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2), -vertices[1, 0] / 2, vertices[1, 4]);

                gl.End();

           }
           else if (vertices[1, 8] == 7.0f)
           {
               //Faces
               

               gl.Begin(gl.GL_LINE_LOOP);

               // Code 7 places two angles of the code-5 shape back to back, using the same x shift
               // as code 6. The left angle's vertical leg has its outer face at x =
               // -vertices[1,9]/2, and its horizontal leg reaches -width - vertices[1,9]/2. This
               // loop is its top face.
               gl.Vertex3f(vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2, vertices[1, 0] / 2, 0);
               gl.Vertex3f(-vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2, vertices[1, 0] / 2, 0);
               gl.Vertex3f(-vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2, vertices[1, 0] / 2, vertices[1, 4]);
               gl.Vertex3f(vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2, vertices[1, 0] / 2, vertices[1, 4]);

               gl.End();


               gl.Begin(gl.GL_LINE_LOOP);

               // Bottom face, under the vertical leg only; width 100, gap 10 and thickness 6 give
               // x from -5 to -11.
               gl.Vertex3f(vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2, -vertices[1, 0] / 2, 0);
               gl.Vertex3f(vertices[1, 1] / 2 - vertices[1, 3] - vertices[1, 1] / 2 - vertices[1, 9] / 2, -vertices[1, 0] / 2, 0);
               gl.Vertex3f(vertices[1, 1] / 2 - vertices[1, 3] - vertices[1, 1] / 2 - vertices[1, 9] / 2, -vertices[1, 0] / 2, vertices[1, 4]);
               gl.Vertex3f(vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2, -vertices[1, 0] / 2, vertices[1, 4]);

               gl.End();

               //Inner Faces

               gl.Begin(gl.GL_LINE_LOOP);

               // Underside of the horizontal leg, from x = -11 to -105 in the example.
               gl.Vertex3f(vertices[1, 1] / 2 - vertices[1, 3] - vertices[1, 1] / 2 - vertices[1, 9] / 2, vertices[1, 0] / 2 - vertices[1, 2], 0);
               gl.Vertex3f(-vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2, vertices[1, 0] / 2 - vertices[1, 2], 0);
               gl.Vertex3f(-vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2, vertices[1, 0] / 2 - vertices[1, 2], vertices[1, 4]);
               gl.Vertex3f(vertices[1, 1] / 2 - vertices[1, 3] - vertices[1, 1] / 2 - vertices[1, 9] / 2, vertices[1, 0] / 2 - vertices[1, 2], vertices[1, 4]);

               gl.End();


               gl.Begin(gl.GL_LINE_LOOP);

               // Outer face of the vertical leg at x = -vertices[1,9]/2, full height, facing the
               // gap.
               gl.Vertex3f(vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2, -vertices[1, 0] / 2, 0);
               gl.Vertex3f(vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2, vertices[1, 0] / 2, 0);
               gl.Vertex3f(vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2, vertices[1, 0] / 2, vertices[1, 4]);
               gl.Vertex3f(vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2, -vertices[1, 0] / 2, vertices[1, 4]);

               gl.End();

               gl.Begin(gl.GL_LINE_LOOP);

               // Inner face of the vertical leg, up to the horizontal leg's underside.
               gl.Vertex3f(vertices[1, 1] / 2 - vertices[1, 3] - vertices[1, 1] / 2 - vertices[1, 9] / 2, -vertices[1, 0] / 2, 0);
               gl.Vertex3f(vertices[1, 1] / 2 - vertices[1, 3] - vertices[1, 1] / 2 - vertices[1, 9] / 2, vertices[1, 0] / 2 - vertices[1, 2], 0);
               gl.Vertex3f(vertices[1, 1] / 2 - vertices[1, 3] - vertices[1, 1] / 2 - vertices[1, 9] / 2, vertices[1, 0] / 2 - vertices[1, 2], vertices[1, 4]);
               gl.Vertex3f(vertices[1, 1] / 2 - vertices[1, 3] - vertices[1, 1] / 2 - vertices[1, 9] / 2, -vertices[1, 0] / 2, vertices[1, 4]);

               gl.End();

               gl.Begin(gl.GL_LINE_LOOP);

               // Tip of the horizontal leg at the far left, only its thickness tall.
               gl.Vertex3f(-vertices[1, 1] / 2  - vertices[1, 1] / 2 - vertices[1, 9] / 2, vertices[1, 0] / 2, 0);
               gl.Vertex3f(-vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2, vertices[1, 0] / 2 - vertices[1, 2], 0);
               gl.Vertex3f(-vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2, vertices[1, 0] / 2 - vertices[1, 2], vertices[1, 4]);
               gl.Vertex3f(-vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2, vertices[1, 0] / 2, vertices[1, 4]);

               gl.End();

               ///// Twin faces

               gl.Begin(gl.GL_LINE_LOOP);

               // The mirror copy repeats the same six loops with x negated, so the right angle's
               // vertical leg faces the left one across the gap of vertices[1,9].
               gl.Vertex3f(-(vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2), vertices[1, 0] / 2, 0);
               gl.Vertex3f(-(-vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2), vertices[1, 0] / 2, 0);
               gl.Vertex3f(-(-vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2), vertices[1, 0] / 2, vertices[1, 4]);
               gl.Vertex3f(-(vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2), vertices[1, 0] / 2, vertices[1, 4]);

               gl.End();


               gl.Begin(gl.GL_LINE_LOOP);

               // Mirrored bottom face, from x = +5 to +11 in the example.
               gl.Vertex3f(-(vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2), -vertices[1, 0] / 2, 0);
               gl.Vertex3f(-(vertices[1, 1] / 2 - vertices[1, 3] - vertices[1, 1] / 2 - vertices[1, 9] / 2), -vertices[1, 0] / 2, 0);
               gl.Vertex3f(-(vertices[1, 1] / 2 - vertices[1, 3] - vertices[1, 1] / 2 - vertices[1, 9] / 2), -vertices[1, 0] / 2, vertices[1, 4]);
               gl.Vertex3f(-(vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2), -vertices[1, 0] / 2, vertices[1, 4]);

               gl.End();

               //Inner Faces

               gl.Begin(gl.GL_LINE_LOOP);

               // Mirrored underside of the horizontal leg.
               gl.Vertex3f(-(vertices[1, 1] / 2 - vertices[1, 3] - vertices[1, 1] / 2 - vertices[1, 9] / 2), vertices[1, 0] / 2 - vertices[1, 2], 0);
               gl.Vertex3f(-(-vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2), vertices[1, 0] / 2 - vertices[1, 2], 0);
               gl.Vertex3f(-(-vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2), vertices[1, 0] / 2 - vertices[1, 2], vertices[1, 4]);
               gl.Vertex3f(-(vertices[1, 1] / 2 - vertices[1, 3] - vertices[1, 1] / 2 - vertices[1, 9] / 2), vertices[1, 0] / 2 - vertices[1, 2], vertices[1, 4]);

               gl.End();


               gl.Begin(gl.GL_LINE_LOOP);
               // Mirrored outer face of the vertical leg at x = +vertices[1,9]/2.
               gl.Vertex3f(-(vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2), -vertices[1, 0] / 2, 0);
               gl.Vertex3f(-(vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2), vertices[1, 0] / 2, 0);
               gl.Vertex3f(-(vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2), vertices[1, 0] / 2, vertices[1, 4]);
               gl.Vertex3f(-(vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2), -vertices[1, 0] / 2, vertices[1, 4]);
               gl.End();

               gl.Begin(gl.GL_LINE_LOOP);

               // Mirrored inner face of the vertical leg.
               gl.Vertex3f(-(vertices[1, 1] / 2 - vertices[1, 3] - vertices[1, 1] / 2 - vertices[1, 9] / 2), -vertices[1, 0] / 2, 0);
               gl.Vertex3f(-(vertices[1, 1] / 2 - vertices[1, 3] - vertices[1, 1] / 2 - vertices[1, 9] / 2), vertices[1, 0] / 2 - vertices[1, 2], 0);
               gl.Vertex3f(-(vertices[1, 1] / 2 - vertices[1, 3] - vertices[1, 1] / 2 - vertices[1, 9] / 2), vertices[1, 0] / 2 - vertices[1, 2], vertices[1, 4]);
               gl.Vertex3f(-(vertices[1, 1] / 2 - vertices[1, 3] - vertices[1, 1] / 2 - vertices[1, 9] / 2), -vertices[1, 0] / 2, vertices[1, 4]);

               gl.End();

               gl.Begin(gl.GL_LINE_LOOP);

               // Mirrored tip of the horizontal leg, which closes the right angle.
               gl.Vertex3f(-(-vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2), vertices[1, 0] / 2, 0);
               gl.Vertex3f(-(-vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2), vertices[1, 0] / 2 - vertices[1, 2], 0);
               gl.Vertex3f(-(-vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2), vertices[1, 0] / 2 - vertices[1, 2], vertices[1, 4]);
               gl.Vertex3f(-(-vertices[1, 1] / 2 - vertices[1, 1] / 2 - vertices[1, 9] / 2), vertices[1, 0] / 2, vertices[1, 4]);

               gl.End();

           }

            // Restores the matrix saved by PushMatrix. Every branch reaches this line, so the
            // matrix stack depth is unchanged on return.
            OpenGL.gl.PopMatrix();
        }

        #endregion
    }
}
