/*
 * Draws one structural member with the fixed-function OpenGL pipeline, building its cross-section
 * from numbers stored in the two-row float array vertices. Row 0 gives a translation and row 1
 * holds the profile sizes, a length, three rotation angles, a shape code in vertices[1,8] and, for
 * the paired shapes, a gap in vertices[1,9]. Draw first sets colour and blending state, then
 * places the member with a pushed matrix, emits the flat faces or cylinders for the chosen code,
 * and pops the matrix. The profile is swept along local +z from z = 0 to z = vertices[1,4].
 */
namespace CustomOpenGL {
    using openglFramework.Standard;
    using OpenGL;
    using System;
    using System.Windows.Forms;
    
    /// <summary>
    /// An entity that draws a structural member by the shape of its cross-section.
    /// </summary>
    partial class Section : EntityProfessional {
        
        /// <summary>
        /// Draws the cross-section extruded along the member's length, moved to its
        /// insertion point and rotated about the three axes.
        /// </summary>
        public override void Draw() {

            // Whatever colour this call leaves current is used for every vertex below, because no
            // vertex or quadric in this method sets its own colour.
            this.SetOpenGLColor();
            
            // Blending, the depth-test change and the lighting change are global GL state. Nothing
            // in this method restores them, so they stay in effect for whatever is drawn after
            // Draw returns.
            OpenGL.gl.Enable(OpenGL.gl.GL_BLEND);
            // With depth testing off, faces are painted in the order they are submitted, so a
            // later face covers an earlier one whatever its distance from the eye. With blending
            // on, overlapping translucent faces all add to the colour you see.
            OpenGL.gl.Disable(OpenGL.gl.GL_DEPTH_TEST);
            // Standard alpha blending gives new = a * source + (1 - a) * destination. For example,
            // alpha 0.5 over a black background turns a source red of 1.0 into 0.5.
            OpenGL.gl.BlendFunc(OpenGL.gl.GL_SRC_ALPHA, OpenGL.gl.GL_ONE_MINUS_SRC_ALPHA);
            // No normals are supplied for any face, so lighting is switched off. Each face then
            // shows the flat current colour.
            OpenGL.gl.Disable(OpenGL.gl.GL_LIGHTING);

            // Saves the current modelview matrix so the translation and rotations below apply only
            // to this member. The PopMatrix at the end of the method undoes them.
            OpenGL.gl.PushMatrix();

             // Row 0 of vertices supplies the insertion point, copied straight into x, y and z.
             // The profile is drawn around the local origin, so this point becomes the centre of
             // the section at the z = 0 end.
             OpenGL.gl.Translatef(this.vertices[0,0],this.vertices[0,1],this.vertices[0,2]);

             // Angles are in degrees, as glRotatef expects. Each call multiplies onto the current
             // matrix, so a vertex is turned about Z first, then Y, then X, and then translated.
             // For example, with vertices[1,7] = 90 and the other angles 0, the local point
             // (1,0,0) goes to (0,1,0) before the offset from row 0 is added.
             OpenGL.gl.Rotatef(this.vertices[1,5],1.0f,0.0f,0.0f);
             // Because the order is fixed, swapping these calls changes the result whenever two or
             // more of the angles are non-zero.
             OpenGL.gl.Rotatef(this.vertices[1,6],0.0f,1.0f,0.0f);
             // A rotation about local Z turns the cross-section within its own plane without
             // changing the sweep direction, because the extrusion runs along z.
             OpenGL.gl.Rotatef(this.vertices[1,7],0.0f,0.0f,1.0f);





            // The shape code is compared with exact float equality, so it must be stored as
            // exactly 1.0f to 7.0f. Any other value draws nothing, though the state changes and
            // the push/pop still happen. In every flat-faced branch below, each GL_POLYGON is a
            // rectangle with two corners at z = 0 and two at z = vertices[1,4], forming one long
            // face. No end caps are drawn, so the ends stay open.
            if (this.vertices[1,8] == 1.0f) { // Single I or C Section
                // This branch draws 10 faces. The outer face of the top flange lies at y =
                // vertices[1,0]/2 and spans the full width vertices[1,1], centred on x = 0. For
                // example, with 200 and 100 it lies at y = 100 from x = -50 to 50.
                OpenGL.gl.Begin(OpenGL.gl.GL_POLYGON);

                OpenGL.gl.Vertex3f(this.vertices[1,1] / 2, this.vertices[1,0] / 2, 0);
                OpenGL.gl.Vertex3f(-this.vertices[1,1] / 2, this.vertices[1,0] / 2, 0);
                OpenGL.gl.Vertex3f( -this.vertices[1,1] / 2, this.vertices[1,0] / 2, this.vertices[1,4]);
                OpenGL.gl.Vertex3f(this.vertices[1,1] / 2, this.vertices[1,0] / 2, this.vertices[1,4]);
                OpenGL.gl.End();


                // The outer face of the bottom flange mirrors the top one at y = -vertices[1,0]/2.
                OpenGL.gl.Begin(OpenGL.gl.GL_POLYGON);

                OpenGL.gl.Vertex3f(this.vertices[1, 1] / 2, -this.vertices[1, 0] / 2, 0);
                OpenGL.gl.Vertex3f(-this.vertices[1, 1] / 2, -this.vertices[1, 0] / 2, 0);
                OpenGL.gl.Vertex3f(-this.vertices[1, 1] / 2, -this.vertices[1, 0] / 2, this.vertices[1, 4]);
                OpenGL.gl.Vertex3f(this.vertices[1, 1] / 2, -this.vertices[1, 0] / 2, this.vertices[1, 4]);
                OpenGL.gl.End();


                // The inner face of the top flange sits one thickness vertices[1,2] below the top.
                // With 200 and 10 that is y = 90. It spans the full flange width, so it also
                // passes across the web.
                OpenGL.gl.Begin(OpenGL.gl.GL_POLYGON);

                OpenGL.gl.Vertex3f(this.vertices[1, 1] / 2, this.vertices[1, 0] / 2 - this.vertices[1, 2], 0);
                OpenGL.gl.Vertex3f(-this.vertices[1, 1] / 2, this.vertices[1, 0] / 2 - this.vertices[1, 2], 0);
                OpenGL.gl.Vertex3f(-this.vertices[1, 1] / 2, this.vertices[1, 0] / 2 - this.vertices[1, 2], this.vertices[1,4]);
                OpenGL.gl.Vertex3f(this.vertices[1, 1] / 2, this.vertices[1, 0] / 2 - this.vertices[1, 2], this.vertices[1,4]);
                OpenGL.gl.End();


                // This is the matching inner face of the bottom flange, at y = -vertices[1,0]/2 +
                // vertices[1,2], for example y = -90.
                OpenGL.gl.Begin(OpenGL.gl.GL_POLYGON);

                OpenGL.gl.Vertex3f(this.vertices[1, 1] / 2, -this.vertices[1, 0] / 2 + this.vertices[1, 2], 0);
                OpenGL.gl.Vertex3f(-this.vertices[1, 1] / 2, -this.vertices[1, 0] / 2 + this.vertices[1, 2], 0);
                OpenGL.gl.Vertex3f(-this.vertices[1, 1] / 2, -this.vertices[1, 0] / 2 + this.vertices[1, 2], this.vertices[1,4]);
                OpenGL.gl.Vertex3f(this.vertices[1, 1] / 2, -this.vertices[1, 0] / 2 + this.vertices[1, 2], this.vertices[1,4]);
                OpenGL.gl.End();

                // This is the right face of the web, at x = vertices[1,3]/2, running between the
                // two inner flange faces. For example, with a web value of 6 it lies at x = 3 from
                // y = -90 to 90.
                OpenGL.gl.Begin(OpenGL.gl.GL_POLYGON);

                OpenGL.gl.Vertex3f(this.vertices[1, 3] / 2, -this.vertices[1, 0] / 2 + this.vertices[1, 2], 0);
                OpenGL.gl.Vertex3f(this.vertices[1, 3] / 2, this.vertices[1, 0] / 2 - this.vertices[1, 2], 0);
                OpenGL.gl.Vertex3f(this.vertices[1, 3] / 2, this.vertices[1, 0] / 2 - this.vertices[1, 2], this.vertices[1,4]);
                OpenGL.gl.Vertex3f(this.vertices[1, 3] / 2, -this.vertices[1, 0] / 2 + this.vertices[1, 2], this.vertices[1,4]);
                OpenGL.gl.End();

                // The left face of the web mirrors the right one at x = -vertices[1,3]/2, so the
                // web is centred on x = 0.
                OpenGL.gl.Begin(OpenGL.gl.GL_POLYGON);

                OpenGL.gl.Vertex3f(-this.vertices[1, 3] / 2, -this.vertices[1, 0] / 2 + this.vertices[1, 2], 0);
                OpenGL.gl.Vertex3f(-this.vertices[1, 3] / 2, this.vertices[1, 0] / 2 - this.vertices[1, 2], 0);
                OpenGL.gl.Vertex3f(-this.vertices[1, 3] / 2, this.vertices[1, 0] / 2 - this.vertices[1, 2], this.vertices[1,4]);
                OpenGL.gl.Vertex3f(-this.vertices[1, 3] / 2, -this.vertices[1, 0] / 2 + this.vertices[1, 2], this.vertices[1,4]);
                OpenGL.gl.End();

                // This and the next three quads close the flange edges. Each is vertical at x =
                // ±vertices[1,1]/2 and one flange thickness tall. This one is the left edge of the
                // top flange, from y = 90 to 100 in the example.
                OpenGL.gl.Begin(OpenGL.gl.GL_POLYGON);

                OpenGL.gl.Vertex3f(-this.vertices[1, 1] / 2, this.vertices[1, 0] / 2, 0);
                OpenGL.gl.Vertex3f(-this.vertices[1, 1] / 2, this.vertices[1, 0] / 2 - this.vertices[1, 2], 0);
                OpenGL.gl.Vertex3f(-this.vertices[1, 1] / 2, this.vertices[1, 0] / 2 - this.vertices[1, 2], this.vertices[1,4]);
                OpenGL.gl.Vertex3f(-this.vertices[1, 1] / 2, this.vertices[1, 0] / 2, this.vertices[1,4]);
                OpenGL.gl.End();

                // Right edge of the top flange, at x = +vertices[1,1]/2.
                OpenGL.gl.Begin(OpenGL.gl.GL_POLYGON);

                OpenGL.gl.Vertex3f(this.vertices[1, 1] / 2, this.vertices[1, 0] / 2, 0);
                OpenGL.gl.Vertex3f(this.vertices[1, 1] / 2, this.vertices[1, 0] / 2 - this.vertices[1, 2], 0);
                OpenGL.gl.Vertex3f(this.vertices[1, 1] / 2, this.vertices[1, 0] / 2 - this.vertices[1, 2], this.vertices[1,4]);
                OpenGL.gl.Vertex3f(this.vertices[1, 1] / 2, this.vertices[1, 0] / 2 , this.vertices[1,4]);
                OpenGL.gl.End();

                // Left edge of the bottom flange, running from y = -vertices[1,0]/2 up one
                // thickness.
                OpenGL.gl.Begin(OpenGL.gl.GL_POLYGON);

                OpenGL.gl.Vertex3f(-this.vertices[1, 1] / 2, -this.vertices[1, 0] / 2, 0);
                OpenGL.gl.Vertex3f(-this.vertices[1, 1] / 2, -this.vertices[1, 0] / 2 + this.vertices[1, 2], 0);
                OpenGL.gl.Vertex3f(-this.vertices[1, 1] / 2, -this.vertices[1, 0] / 2 + this.vertices[1, 2], this.vertices[1,4]);
                OpenGL.gl.Vertex3f(-this.vertices[1, 1] / 2, -this.vertices[1, 0] / 2, this.vertices[1,4]);
                OpenGL.gl.End();

                // Right edge of the bottom flange, the last of the 10 faces in this branch.
                OpenGL.gl.Begin(OpenGL.gl.GL_POLYGON);

                OpenGL.gl.Vertex3f(this.vertices[1, 1] / 2, -this.vertices[1, 0] / 2, 0);
                OpenGL.gl.Vertex3f(this.vertices[1, 1] / 2, -this.vertices[1, 0] / 2 + this.vertices[1, 2], 0);
                OpenGL.gl.Vertex3f(this.vertices[1, 1] / 2, -this.vertices[1, 0] / 2 + this.vertices[1, 2], this.vertices[1,4]);
                OpenGL.gl.Vertex3f(this.vertices[1, 1] / 2, -this.vertices[1, 0] / 2, this.vertices[1,4]);
                OpenGL.gl.End();

              
          
           
            }
            else if (this.vertices[1,8] == 2.0f) { // Double I or C Section (Box)


                // This branch draws 8 faces forming a closed hollow rectangle. There are four
                // outer walls at the full size and four inner walls set in by vertices[1,2]
                // vertically and by vertices[1,3] horizontally. This quad is the outer top wall
                // across the full width.
                OpenGL.gl.Begin(OpenGL.gl.GL_POLYGON);

                OpenGL.gl.Vertex3f(this.vertices[1, 1] / 2, this.vertices[1, 0] / 2, 0);
                OpenGL.gl.Vertex3f(-this.vertices[1, 1] / 2, this.vertices[1, 0] / 2, 0);
                OpenGL.gl.Vertex3f(-this.vertices[1, 1] / 2, this.vertices[1, 0] / 2, this.vertices[1, 4]);
                OpenGL.gl.Vertex3f(this.vertices[1, 1] / 2, this.vertices[1, 0] / 2, this.vertices[1, 4]);
                OpenGL.gl.End();




                // Outer bottom wall at y = -vertices[1,0]/2, across the full width.
                OpenGL.gl.Begin(OpenGL.gl.GL_POLYGON);

                OpenGL.gl.Vertex3f(this.vertices[1, 1] / 2, -this.vertices[1, 0] / 2, 0);
                OpenGL.gl.Vertex3f(-this.vertices[1, 1] / 2, -this.vertices[1, 0] / 2, 0);
                OpenGL.gl.Vertex3f(-this.vertices[1, 1] / 2, -this.vertices[1, 0] / 2, this.vertices[1, 4]);
                OpenGL.gl.Vertex3f(this.vertices[1, 1] / 2, -this.vertices[1, 0] / 2, this.vertices[1, 4]);
                OpenGL.gl.End();


                // The inner top surface is inset on both sides by the side-wall thickness
                // vertices[1,3]. For example, with a width of 100 and 6 it spans x = -44 to 44 at
                // y = vertices[1,0]/2 - vertices[1,2].
                OpenGL.gl.Begin(OpenGL.gl.GL_POLYGON);

                OpenGL.gl.Vertex3f(this.vertices[1, 1] / 2 - this.vertices[1, 3], this.vertices[1, 0] / 2 - this.vertices[1, 2], 0);
                OpenGL.gl.Vertex3f(-this.vertices[1, 1] / 2 + this.vertices[1, 3], this.vertices[1, 0] / 2 - this.vertices[1, 2], 0);
                OpenGL.gl.Vertex3f(-this.vertices[1, 1] / 2 + this.vertices[1, 3], this.vertices[1, 0] / 2 - this.vertices[1, 2], this.vertices[1, 4]);
                OpenGL.gl.Vertex3f(this.vertices[1, 1] / 2 - this.vertices[1, 3], this.vertices[1, 0] / 2 - this.vertices[1, 2], this.vertices[1, 4]);
                OpenGL.gl.End();


                // Inner bottom surface, matching the inner top one at y = -vertices[1,0]/2 +
                // vertices[1,2].
                OpenGL.gl.Begin(OpenGL.gl.GL_POLYGON);

                OpenGL.gl.Vertex3f(this.vertices[1, 1] / 2 - this.vertices[1, 3], -this.vertices[1, 0] / 2 + this.vertices[1, 2], 0);
                OpenGL.gl.Vertex3f(-this.vertices[1, 1] / 2 + this.vertices[1, 3], -this.vertices[1, 0] / 2 + this.vertices[1, 2], 0);
                OpenGL.gl.Vertex3f(-this.vertices[1, 1] / 2 + this.vertices[1, 3], -this.vertices[1, 0] / 2 + this.vertices[1, 2], this.vertices[1, 4]);
                OpenGL.gl.Vertex3f(this.vertices[1, 1] / 2 - this.vertices[1, 3], -this.vertices[1, 0] / 2 + this.vertices[1, 2], this.vertices[1, 4]);
                OpenGL.gl.End();


                // Outer right wall at x = +vertices[1,1]/2, covering the full height so it meets
                // both outer horizontal walls.
                OpenGL.gl.Begin(OpenGL.gl.GL_POLYGON);

                OpenGL.gl.Vertex3f(this.vertices[1, 1] / 2, -this.vertices[1, 0] / 2, 0);
                OpenGL.gl.Vertex3f(this.vertices[1, 1] / 2, this.vertices[1, 0] / 2 , 0);
                OpenGL.gl.Vertex3f(this.vertices[1, 1] / 2, this.vertices[1, 0] / 2, this.vertices[1, 4]);
                OpenGL.gl.Vertex3f(this.vertices[1, 1] / 2, -this.vertices[1, 0] / 2, this.vertices[1, 4]);
                OpenGL.gl.End();


                // Outer left wall at x = -vertices[1,1]/2, also covering the full height.
                OpenGL.gl.Begin(OpenGL.gl.GL_POLYGON);

                OpenGL.gl.Vertex3f(-this.vertices[1, 1] / 2, -this.vertices[1, 0] / 2, 0);
                OpenGL.gl.Vertex3f(-this.vertices[1, 1] / 2, this.vertices[1, 0] / 2 , 0);
                OpenGL.gl.Vertex3f(-this.vertices[1, 1] / 2, this.vertices[1, 0] / 2 , this.vertices[1, 4]);
                OpenGL.gl.Vertex3f(-this.vertices[1, 1] / 2, -this.vertices[1, 0] / 2, this.vertices[1, 4]);
                OpenGL.gl.End();

                // The inner right wall sits at x = vertices[1,1]/2 - vertices[1,3], for example
                // 44. It runs only between the inner top and bottom surfaces, so it joins their
                // edges.
                OpenGL.gl.Begin(OpenGL.gl.GL_POLYGON);

                OpenGL.gl.Vertex3f(this.vertices[1, 1] / 2 - this.vertices[1, 3], -this.vertices[1, 0] / 2 + this.vertices[1, 2], 0);
                OpenGL.gl.Vertex3f(this.vertices[1, 1] / 2 - this.vertices[1, 3], this.vertices[1, 0] / 2 - this.vertices[1, 2], 0);
                OpenGL.gl.Vertex3f(this.vertices[1, 1] / 2 - this.vertices[1, 3], this.vertices[1, 0] / 2 - this.vertices[1, 2], this.vertices[1, 4]);
                OpenGL.gl.Vertex3f(this.vertices[1, 1] / 2 - this.vertices[1, 3], -this.vertices[1, 0] / 2 + this.vertices[1, 2], this.vertices[1, 4]);
                OpenGL.gl.End();

                // The inner left wall mirrors it at x = -vertices[1,1]/2 + vertices[1,3],
                // completing the inner rectangle.
                OpenGL.gl.Begin(OpenGL.gl.GL_POLYGON);

                OpenGL.gl.Vertex3f(-this.vertices[1, 1] / 2 + this.vertices[1, 3], -this.vertices[1, 0] / 2 + this.vertices[1, 2], 0);
                OpenGL.gl.Vertex3f(-this.vertices[1, 1] / 2 + this.vertices[1, 3], this.vertices[1, 0] / 2 - this.vertices[1, 2], 0);
                OpenGL.gl.Vertex3f(-this.vertices[1, 1] / 2 + this.vertices[1, 3], this.vertices[1, 0] / 2 - this.vertices[1, 2], this.vertices[1, 4]);
                OpenGL.gl.Vertex3f(-this.vertices[1, 1] / 2 + this.vertices[1, 3], -this.vertices[1, 0] / 2 + this.vertices[1, 2], this.vertices[1, 4]);
                OpenGL.gl.End();

            }
            else if (this.vertices[1,8] == 3.0f) { // Pipe Section
                // Fill mode makes the quadric draw solid polygons rather than lines or points.
                uint drawStyle = OpenGL.glu.GLU_FILL;
				

				IntPtr qobj;
				// A new quadric object is created on every call and freed after both cylinders are
				// drawn. Every path through this branch therefore reaches DeleteQuadric.
				qobj = OpenGL.glu.NewQuadric();
				OpenGL.glu.QuadricDrawStyle(qobj, drawStyle);
				
				// gluCylinder draws an open tube around the local z axis from z = 0 to z =
				// vertices[1,4], with no end discs. Here vertices[1,1] is used as a radius, so the
				// pipe spans twice that value, unlike the flat shapes where it is the full width.
				// The tube has 24 slices, 15 degrees each, and one stack along the length.
				OpenGL.glu.Cylinder(qobj,this.vertices[1,1], this.vertices[1, 1], this.vertices[1,4], 24, 1);
                // The second tube is the bore, with radius vertices[1,1] - vertices[1,2]. For
                // example, 50 and 5 give an inner radius of 45. The wall thickness shows only as
                // the gap between the two tubes, because the ring-shaped ends are not drawn.
                OpenGL.glu.Cylinder(qobj, this.vertices[1, 1]-this.vertices[1,2], this.vertices[1, 1]-this.vertices[1, 2], this.vertices[1, 4], 24, 1);
                // Frees the quadric created above. The cylinders have already been submitted to
                // GL, so deleting it here does not affect what was drawn.
                OpenGL.glu.DeleteQuadric(qobj);


			}
			else if (this.vertices[1,8] == 4.0f) { // T Section

                // This branch draws 8 faces. Both flanges span the full width, but the web is a
                // single strip at the +x edge, between x = vertices[1,1]/2 - vertices[1,3] and
                // vertices[1,1]/2. The profile is therefore open toward -x. For example, a width
                // of 100 and 6 put the web between x = 44 and 50. This quad is the outer top face.
                OpenGL.gl.Begin(OpenGL.gl.GL_POLYGON);

                OpenGL.gl.Vertex3f(this.vertices[1, 1] / 2, this.vertices[1, 0] / 2, 0);
                OpenGL.gl.Vertex3f(-this.vertices[1, 1] / 2, this.vertices[1, 0] / 2, 0);
                OpenGL.gl.Vertex3f(-this.vertices[1, 1] / 2, this.vertices[1, 0] / 2, this.vertices[1, 4]);
                OpenGL.gl.Vertex3f(this.vertices[1, 1] / 2, this.vertices[1, 0] / 2, this.vertices[1, 4]);
                OpenGL.gl.End();


                // Outer bottom face across the full width at y = -vertices[1,0]/2.
                OpenGL.gl.Begin(OpenGL.gl.GL_POLYGON);

                OpenGL.gl.Vertex3f(this.vertices[1, 1] / 2, -this.vertices[1, 0] / 2, 0);
                OpenGL.gl.Vertex3f(-this.vertices[1, 1] / 2, -this.vertices[1, 0] / 2, 0);
                OpenGL.gl.Vertex3f(-this.vertices[1, 1] / 2, -this.vertices[1, 0] / 2, this.vertices[1, 4]);
                OpenGL.gl.Vertex3f(this.vertices[1, 1] / 2, -this.vertices[1, 0] / 2, this.vertices[1, 4]);
                OpenGL.gl.End();


                // The inner face of the top flange runs from the open edge at x = -vertices[1,1]/2
                // to the web at x = vertices[1,1]/2 - vertices[1,3]. It stops at the web instead
                // of crossing the whole width.
                OpenGL.gl.Begin(OpenGL.gl.GL_POLYGON);

                OpenGL.gl.Vertex3f(this.vertices[1, 1] / 2 - this.vertices[1, 3], this.vertices[1, 0] / 2 - this.vertices[1, 2], 0);
                OpenGL.gl.Vertex3f(-this.vertices[1, 1] / 2, this.vertices[1, 0] / 2 - this.vertices[1, 2], 0);
                OpenGL.gl.Vertex3f(-this.vertices[1, 1] / 2, this.vertices[1, 0] / 2 - this.vertices[1, 2], this.vertices[1, 4]);
                OpenGL.gl.Vertex3f(this.vertices[1, 1] / 2 - this.vertices[1, 3], this.vertices[1, 0] / 2 - this.vertices[1, 2], this.vertices[1, 4]);
                OpenGL.gl.End();


                // Inner face of the bottom flange, with the same x range at y = -vertices[1,0]/2 +
                // vertices[1,2].
                OpenGL.gl.Begin(OpenGL.gl.GL_POLYGON);

                OpenGL.gl.Vertex3f(this.vertices[1, 1] / 2 - this.vertices[1, 3], -this.vertices[1, 0] / 2 + this.vertices[1, 2], 0);
                OpenGL.gl.Vertex3f(-this.vertices[1, 1] / 2, -this.vertices[1, 0] / 2 + this.vertices[1, 2], 0);
                OpenGL.gl.Vertex3f(-this.vertices[1, 1] / 2, -this.vertices[1, 0] / 2 + this.vertices[1, 2], this.vertices[1, 4]);
                OpenGL.gl.Vertex3f(this.vertices[1, 1] / 2 - this.vertices[1, 3], -this.vertices[1, 0] / 2 + this.vertices[1, 2], this.vertices[1, 4]);
                OpenGL.gl.End();



                // Outer face of the web at x = +vertices[1,1]/2, over the full height.
                OpenGL.gl.Begin(OpenGL.gl.GL_POLYGON);

                OpenGL.gl.Vertex3f(this.vertices[1, 1] / 2, -this.vertices[1, 0] / 2, 0);
                OpenGL.gl.Vertex3f(this.vertices[1, 1] / 2, this.vertices[1, 0] / 2 , 0);
                OpenGL.gl.Vertex3f(this.vertices[1, 1] / 2, this.vertices[1, 0] / 2, this.vertices[1, 4]);
                OpenGL.gl.Vertex3f(this.vertices[1, 1] / 2, -this.vertices[1, 0] / 2, this.vertices[1, 4]);
                OpenGL.gl.End();


                // Inner face of the web at x = vertices[1,1]/2 - vertices[1,3], between the two
                // inner flange faces.
                OpenGL.gl.Begin(OpenGL.gl.GL_POLYGON);

                OpenGL.gl.Vertex3f(this.vertices[1, 1] / 2 - this.vertices[1, 3], -this.vertices[1, 0] / 2 + this.vertices[1, 2], 0);
                OpenGL.gl.Vertex3f(this.vertices[1, 1] / 2 - this.vertices[1, 3], this.vertices[1, 0] / 2 - this.vertices[1, 2], 0);
                OpenGL.gl.Vertex3f(this.vertices[1, 1] / 2 - this.vertices[1, 3], this.vertices[1, 0] / 2 - this.vertices[1, 2], this.vertices[1, 4]);
                OpenGL.gl.Vertex3f(this.vertices[1, 1] / 2 - this.vertices[1, 3], -this.vertices[1, 0] / 2 + this.vertices[1, 2], this.vertices[1, 4]);
                OpenGL.gl.End();


                // The tip of the top flange at the open side x = -vertices[1,1]/2 is one flange
                // thickness tall.
                OpenGL.gl.Begin(OpenGL.gl.GL_POLYGON);

                OpenGL.gl.Vertex3f(-this.vertices[1, 1] / 2, this.vertices[1, 0] / 2, 0);
                OpenGL.gl.Vertex3f(-this.vertices[1, 1] / 2, this.vertices[1, 0] / 2 - this.vertices[1, 2], 0);
                OpenGL.gl.Vertex3f(-this.vertices[1, 1] / 2, this.vertices[1, 0] / 2 - this.vertices[1, 2], this.vertices[1, 4]);
                OpenGL.gl.Vertex3f(-this.vertices[1, 1] / 2, this.vertices[1, 0] / 2, this.vertices[1, 4]);
                OpenGL.gl.End();

                // Tip of the bottom flange at x = -vertices[1,1]/2, the last of the 8 faces.
                OpenGL.gl.Begin(OpenGL.gl.GL_POLYGON);

                OpenGL.gl.Vertex3f(-this.vertices[1, 1] / 2, -this.vertices[1, 0] / 2, 0);
                OpenGL.gl.Vertex3f(-this.vertices[1, 1] / 2, -this.vertices[1, 0] / 2 + this.vertices[1, 2], 0);
                OpenGL.gl.Vertex3f(-this.vertices[1, 1] / 2, -this.vertices[1, 0] / 2 + this.vertices[1, 2], this.vertices[1, 4]);
                OpenGL.gl.Vertex3f(-this.vertices[1, 1] / 2, -this.vertices[1, 0] / 2, this.vertices[1, 4]);
                OpenGL.gl.End();

            }

			else if (this.vertices[1,8] == 5.0f) { // U Section
				// This branch draws 6 faces. There is a top flange across the full width and a web
				// strip at the +x edge that runs down to y = -vertices[1,0]/2, with no bottom
				// flange. This quad is the outer top face.
				OpenGL.gl.Begin(OpenGL.gl.GL_POLYGON);

				OpenGL.gl.Vertex3f(this.vertices[1, 1] / 2, this.vertices[1, 0] / 2, 0);
				OpenGL.gl.Vertex3f(-this.vertices[1, 1] / 2, this.vertices[1, 0] / 2, 0);
				OpenGL.gl.Vertex3f(-this.vertices[1, 1] / 2, this.vertices[1, 0] / 2, this.vertices[1, 4]);
				OpenGL.gl.Vertex3f(this.vertices[1, 1] / 2, this.vertices[1, 0] / 2, this.vertices[1, 4]);
				OpenGL.gl.End();


				// The bottom is closed only under the web, from x = vertices[1,1]/2 -
				// vertices[1,3] to vertices[1,1]/2. For example, with 100 and 6 that is from 44 to
				// 50.
				OpenGL.gl.Begin(OpenGL.gl.GL_POLYGON);

				OpenGL.gl.Vertex3f(this.vertices[1, 1] / 2, -this.vertices[1, 0] / 2, 0);
				OpenGL.gl.Vertex3f(this.vertices[1, 1] / 2 - this.vertices[1, 3], -this.vertices[1, 0] / 2, 0);
				OpenGL.gl.Vertex3f(this.vertices[1, 1] / 2 - this.vertices[1, 3], -this.vertices[1, 0] / 2, this.vertices[1, 4]);
				OpenGL.gl.Vertex3f(this.vertices[1, 1] / 2, -this.vertices[1, 0] / 2, this.vertices[1, 4]);
				OpenGL.gl.End();


				// The underside of the top flange runs from the free edge to the inner face of the
				// web.
				OpenGL.gl.Begin(OpenGL.gl.GL_POLYGON);

				OpenGL.gl.Vertex3f(this.vertices[1, 1] / 2 - this.vertices[1, 3], this.vertices[1, 0] / 2 - this.vertices[1, 2], 0);
				OpenGL.gl.Vertex3f(-this.vertices[1, 1] / 2, this.vertices[1, 0] / 2 - this.vertices[1, 2], 0);
				OpenGL.gl.Vertex3f(-this.vertices[1, 1] / 2, this.vertices[1, 0] / 2 - this.vertices[1, 2], this.vertices[1, 4]);
				OpenGL.gl.Vertex3f(this.vertices[1, 1] / 2 - this.vertices[1, 3], this.vertices[1, 0] / 2 - this.vertices[1, 2], this.vertices[1, 4]);
				OpenGL.gl.End();


				// Outer face of the web at x = +vertices[1,1]/2, over the full height.
				OpenGL.gl.Begin(OpenGL.gl.GL_POLYGON);

				OpenGL.gl.Vertex3f(this.vertices[1, 1] / 2, -this.vertices[1, 0] / 2, 0);
				OpenGL.gl.Vertex3f(this.vertices[1, 1] / 2, this.vertices[1, 0] / 2 , 0);
				OpenGL.gl.Vertex3f(this.vertices[1, 1] / 2, this.vertices[1, 0] / 2, this.vertices[1, 4]);
				OpenGL.gl.Vertex3f(this.vertices[1, 1] / 2, -this.vertices[1, 0] / 2, this.vertices[1, 4]);
				OpenGL.gl.End();


				// The inner face of the web runs from the bottom at -vertices[1,0]/2 up to the
				// underside of the flange, because nothing closes it lower down.
				OpenGL.gl.Begin(OpenGL.gl.GL_POLYGON);

				OpenGL.gl.Vertex3f(this.vertices[1, 1] / 2 - this.vertices[1, 3], -this.vertices[1, 0] / 2, 0);
				OpenGL.gl.Vertex3f(this.vertices[1, 1] / 2 - this.vertices[1, 3], this.vertices[1, 0] / 2 - this.vertices[1, 2], 0);
				OpenGL.gl.Vertex3f(this.vertices[1, 1] / 2 - this.vertices[1, 3], this.vertices[1, 0] / 2 - this.vertices[1, 2], this.vertices[1, 4]);
				OpenGL.gl.Vertex3f(this.vertices[1, 1] / 2 - this.vertices[1, 3], -this.vertices[1, 0] / 2, this.vertices[1, 4]);
				OpenGL.gl.End();


				// Tip of the top flange at x = -vertices[1,1]/2, one thickness tall.
				OpenGL.gl.Begin(OpenGL.gl.GL_POLYGON);

				OpenGL.gl.Vertex3f(-this.vertices[1, 1] / 2, this.vertices[1, 0] / 2, 0);
				OpenGL.gl.Vertex3f(-this.vertices[1, 1] / 2, this.vertices[1, 0] / 2 - this.vertices[1, 2], 0);
				OpenGL.gl.Vertex3f(-this.vertices[1, 1] / 2, this.vertices[1, 0] / 2 - this.vertices[1, 2], this.vertices[1, 4]);
				OpenGL.gl.Vertex3f(-this.vertices[1, 1] / 2, this.vertices[1, 0] / 2, this.vertices[1, 4]);
				OpenGL.gl.End();
                      


			}



			else if (this.vertices[1,8] == 6.0f) { // IT Double I Tapered
				// This branch draws 16 faces: the 8-face profile of code 4, shifted and then
				// mirrored. Every x of that profile has vertices[1,1]/2 + vertices[1,9]/2
				// subtracted. For example, the term vertices[1,1]/2 - vertices[1,1]/2 -
				// vertices[1,9]/2 reduces to -vertices[1,9]/2. With a width of 100, a gap of 20
				// and a web of 6, the left member spans x = -110 to -10 and its web inner face is
				// at x = -16. This quad is its outer top face.
				OpenGL.gl.Begin(OpenGL.gl.GL_POLYGON);

				OpenGL.gl.Vertex3f(this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1,9] / 2, this.vertices[1, 0] / 2, 0);
				OpenGL.gl.Vertex3f(-this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1,9] / 2, this.vertices[1, 0] / 2, 0);
				OpenGL.gl.Vertex3f(-this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1,9] / 2, this.vertices[1, 0] / 2, this.vertices[1, 4]);
				OpenGL.gl.Vertex3f(this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1,9] / 2, this.vertices[1, 0] / 2, this.vertices[1, 4]);
				OpenGL.gl.End();


				// Outer bottom face of the left member, over the same x range at y =
				// -vertices[1,0]/2.
				OpenGL.gl.Begin(OpenGL.gl.GL_POLYGON);

				OpenGL.gl.Vertex3f(this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1,9] / 2, -this.vertices[1, 0] / 2, 0);
				OpenGL.gl.Vertex3f(-this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1,9] / 2, -this.vertices[1, 0] / 2, 0);
				OpenGL.gl.Vertex3f(-this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1,9] / 2, -this.vertices[1, 0] / 2, this.vertices[1, 4]);
				OpenGL.gl.Vertex3f(this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1,9] / 2, -this.vertices[1, 0] / 2, this.vertices[1, 4]);
				OpenGL.gl.End();


				// Inner face of the left member's top flange, from its outer edge to its web, in
				// the example from x = -110 to -16.
				OpenGL.gl.Begin(OpenGL.gl.GL_POLYGON);

				OpenGL.gl.Vertex3f(this.vertices[1, 1] / 2 - this.vertices[1, 3] - this.vertices[1, 1] / 2 - this.vertices[1,9] / 2, this.vertices[1, 0] / 2 - this.vertices[1, 2], 0);
				OpenGL.gl.Vertex3f(-this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1,9] / 2, this.vertices[1, 0] / 2 - this.vertices[1, 2], 0);
				OpenGL.gl.Vertex3f(-this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1,9] / 2, this.vertices[1, 0] / 2 - this.vertices[1, 2], this.vertices[1, 4]);
				OpenGL.gl.Vertex3f(this.vertices[1, 1] / 2 - this.vertices[1, 3] - this.vertices[1, 1] / 2 - this.vertices[1,9] / 2, this.vertices[1, 0] / 2 - this.vertices[1, 2], this.vertices[1, 4]);
				OpenGL.gl.End();


				// Inner face of the left member's bottom flange, with the same x range.
				OpenGL.gl.Begin(OpenGL.gl.GL_POLYGON);

				OpenGL.gl.Vertex3f(this.vertices[1, 1] / 2 - this.vertices[1, 3] - this.vertices[1, 1] / 2 - this.vertices[1,9] / 2, -this.vertices[1, 0] / 2 + this.vertices[1, 2], 0);
				OpenGL.gl.Vertex3f(-this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1,9] / 2, -this.vertices[1, 0] / 2 + this.vertices[1, 2], 0);
				OpenGL.gl.Vertex3f(-this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1,9] / 2, -this.vertices[1, 0] / 2 + this.vertices[1, 2], this.vertices[1, 4]);
				OpenGL.gl.Vertex3f(this.vertices[1, 1] / 2 - this.vertices[1, 3] - this.vertices[1, 1] / 2 - this.vertices[1,9] / 2, -this.vertices[1, 0] / 2 + this.vertices[1, 2], this.vertices[1, 4]);
				OpenGL.gl.End();


				// The outer web face of the left member is at x = -vertices[1,9]/2, facing the
				// gap, over the full height. With a gap of 0 this face lies on x = 0.
				OpenGL.gl.Begin(OpenGL.gl.GL_POLYGON);

				OpenGL.gl.Vertex3f(this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1,9] / 2, -this.vertices[1, 0] / 2, 0);
				OpenGL.gl.Vertex3f(this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1,9] / 2, this.vertices[1, 0] / 2 , 0);
				OpenGL.gl.Vertex3f(this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1,9] / 2, this.vertices[1, 0] / 2, this.vertices[1, 4]);
				OpenGL.gl.Vertex3f(this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1,9] / 2, -this.vertices[1, 0] / 2, this.vertices[1, 4]);
				OpenGL.gl.End();


				// Inner web face of the left member, one web thickness further left, at -16 in the
				// example.
				OpenGL.gl.Begin(OpenGL.gl.GL_POLYGON);

				OpenGL.gl.Vertex3f(this.vertices[1, 1] / 2 - this.vertices[1, 3] - this.vertices[1, 1] / 2 - this.vertices[1,9] / 2, -this.vertices[1, 0] / 2 + this.vertices[1, 2], 0);
				OpenGL.gl.Vertex3f(this.vertices[1, 1] / 2 - this.vertices[1, 3] - this.vertices[1, 1] / 2 - this.vertices[1,9] / 2, this.vertices[1, 0] / 2 - this.vertices[1, 2], 0);
				OpenGL.gl.Vertex3f(this.vertices[1, 1] / 2 - this.vertices[1, 3] - this.vertices[1, 1] / 2 - this.vertices[1,9] / 2, this.vertices[1, 0] / 2 - this.vertices[1, 2], this.vertices[1, 4]);
				OpenGL.gl.Vertex3f(this.vertices[1, 1] / 2 - this.vertices[1, 3] - this.vertices[1, 1] / 2 - this.vertices[1,9] / 2, -this.vertices[1, 0] / 2 + this.vertices[1, 2], this.vertices[1, 4]);
				OpenGL.gl.End();




				// Tip of the left member's top flange at x = -vertices[1,1] - vertices[1,9]/2, for
				// example -110.
				OpenGL.gl.Begin(OpenGL.gl.GL_POLYGON);

				OpenGL.gl.Vertex3f(-this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1,9] / 2, this.vertices[1, 0] / 2, 0);
				OpenGL.gl.Vertex3f(-this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1,9] / 2, this.vertices[1, 0] / 2 - this.vertices[1, 2], 0);
				OpenGL.gl.Vertex3f(-this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1,9] / 2, this.vertices[1, 0] / 2 - this.vertices[1, 2], this.vertices[1, 4]);
				OpenGL.gl.Vertex3f(-this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1,9] / 2, this.vertices[1, 0] / 2, this.vertices[1, 4]);
				OpenGL.gl.End();

				// Tip of the left member's bottom flange, at the same x.
				OpenGL.gl.Begin(OpenGL.gl.GL_POLYGON);

				OpenGL.gl.Vertex3f(-this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1,9] / 2, -this.vertices[1, 0] / 2, 0);
				OpenGL.gl.Vertex3f(-this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1,9] / 2, -this.vertices[1, 0] / 2 + this.vertices[1, 2], 0);
				OpenGL.gl.Vertex3f(-this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1,9] / 2, -this.vertices[1, 0] / 2 + this.vertices[1, 2], this.vertices[1, 4]);
				OpenGL.gl.Vertex3f(-this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1,9] / 2, -this.vertices[1, 0] / 2, this.vertices[1, 4]);
				OpenGL.gl.End();


				// The right member repeats the eight left faces with every x negated, so it spans
				// x = 10 to 110 in the example. The two webs then face each other across the gap.
				// Negating x also reverses the order in which each quad's corners are visited.
				// This quad is the right member's outer top face.
				OpenGL.gl.Begin(OpenGL.gl.GL_POLYGON);

				OpenGL.gl.Vertex3f(-(this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1,9] / 2), this.vertices[1, 0] / 2, 0);
				OpenGL.gl.Vertex3f(-(-this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1,9] / 2), this.vertices[1, 0] / 2, 0);
				OpenGL.gl.Vertex3f(-(-this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1,9] / 2), this.vertices[1, 0] / 2, this.vertices[1, 4]);
				OpenGL.gl.Vertex3f(-(this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1,9] / 2), this.vertices[1, 0] / 2, this.vertices[1, 4]);
				OpenGL.gl.End();


				// Outer bottom face of the right member.
				OpenGL.gl.Begin(OpenGL.gl.GL_POLYGON);

				OpenGL.gl.Vertex3f(-(this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1,9] / 2), -this.vertices[1, 0] / 2, 0);
				OpenGL.gl.Vertex3f(-(-this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1,9] / 2), -this.vertices[1, 0] / 2, 0);
				OpenGL.gl.Vertex3f(-(-this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1,9] / 2), -this.vertices[1, 0] / 2, this.vertices[1, 4]);
				OpenGL.gl.Vertex3f(-(this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1,9] / 2), -this.vertices[1, 0] / 2, this.vertices[1, 4]);
				OpenGL.gl.End();




				// Inner face of the right member's top flange, from its web at x = vertices[1,9]/2
				// + vertices[1,3] out to its tip.
				OpenGL.gl.Begin(OpenGL.gl.GL_POLYGON);

				OpenGL.gl.Vertex3f(-(this.vertices[1, 1] / 2 - this.vertices[1, 3] - this.vertices[1, 1] / 2 - this.vertices[1,9] / 2), this.vertices[1, 0] / 2 - this.vertices[1, 2], 0);
				OpenGL.gl.Vertex3f(-(-this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1,9] / 2), this.vertices[1, 0] / 2 - this.vertices[1, 2], 0);
				OpenGL.gl.Vertex3f(-(-this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1,9] / 2), this.vertices[1, 0] / 2 - this.vertices[1, 2], this.vertices[1, 4]);
				OpenGL.gl.Vertex3f(-(this.vertices[1, 1] / 2 - this.vertices[1, 3] - this.vertices[1, 1] / 2 - this.vertices[1,9] / 2), this.vertices[1, 0] / 2 - this.vertices[1, 2], this.vertices[1, 4]);
				OpenGL.gl.End();


				// Inner face of the right member's bottom flange.
				OpenGL.gl.Begin(OpenGL.gl.GL_POLYGON);

				OpenGL.gl.Vertex3f(-(this.vertices[1, 1] / 2 - this.vertices[1, 3] - this.vertices[1, 1] / 2 - this.vertices[1,9] / 2), -this.vertices[1, 0] / 2 + this.vertices[1, 2], 0);
				OpenGL.gl.Vertex3f(-(-this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1,9] / 2), -this.vertices[1, 0] / 2 + this.vertices[1, 2], 0);
				OpenGL.gl.Vertex3f(-(-this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1,9] / 2), -this.vertices[1, 0] / 2 + this.vertices[1, 2], this.vertices[1, 4]);
				OpenGL.gl.Vertex3f(-(this.vertices[1, 1] / 2 - this.vertices[1, 3] - this.vertices[1, 1] / 2 - this.vertices[1,9] / 2), -this.vertices[1, 0] / 2 + this.vertices[1, 2], this.vertices[1, 4]);
				OpenGL.gl.End();


				// Outer web face of the right member, facing the gap at x = +vertices[1,9]/2.
				OpenGL.gl.Begin(OpenGL.gl.GL_POLYGON);

				OpenGL.gl.Vertex3f(-(this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1,9] / 2), -this.vertices[1, 0] / 2, 0);
				OpenGL.gl.Vertex3f(-(this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1,9] / 2), this.vertices[1, 0] / 2 , 0);
				OpenGL.gl.Vertex3f(-(this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1,9] / 2), this.vertices[1, 0] / 2, this.vertices[1, 4]);
				OpenGL.gl.Vertex3f(-(this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1,9] / 2), -this.vertices[1, 0] / 2, this.vertices[1, 4]);
				OpenGL.gl.End();


				// Inner web face of the right member, at 16 in the example.
				OpenGL.gl.Begin(OpenGL.gl.GL_POLYGON);

				OpenGL.gl.Vertex3f(-(this.vertices[1, 1] / 2 - this.vertices[1, 3] - this.vertices[1, 1] / 2 - this.vertices[1,9] / 2), -this.vertices[1, 0] / 2 + this.vertices[1, 2], 0);
				OpenGL.gl.Vertex3f(-(this.vertices[1, 1] / 2 - this.vertices[1, 3] - this.vertices[1, 1] / 2 - this.vertices[1,9] / 2), this.vertices[1, 0] / 2 - this.vertices[1, 2], 0);
				OpenGL.gl.Vertex3f(-(this.vertices[1, 1] / 2 - this.vertices[1, 3] - this.vertices[1, 1] / 2 - this.vertices[1,9] / 2), this.vertices[1, 0] / 2 - this.vertices[1, 2], this.vertices[1, 4]);
				OpenGL.gl.Vertex3f(-(this.vertices[1, 1] / 2 - this.vertices[1, 3] - this.vertices[1, 1] / 2 - this.vertices[1,9] / 2), -this.vertices[1, 0] / 2 + this.vertices[1, 2], this.vertices[1, 4]);
				OpenGL.gl.End();

				// Tip of the right member's top flange at x = vertices[1,1] + vertices[1,9]/2, for
				// example 110.
				OpenGL.gl.Begin(OpenGL.gl.GL_POLYGON);

				OpenGL.gl.Vertex3f(-(-this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1,9] / 2), this.vertices[1, 0] / 2, 0);
				OpenGL.gl.Vertex3f(-(-this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1,9] / 2), this.vertices[1, 0] / 2 - this.vertices[1, 2], 0);
				OpenGL.gl.Vertex3f(-(-this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1,9] / 2), this.vertices[1, 0] / 2 - this.vertices[1, 2], this.vertices[1, 4]);
				OpenGL.gl.Vertex3f(-(-this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1,9] / 2), this.vertices[1, 0] / 2, this.vertices[1, 4]);
				OpenGL.gl.End();


				// Tip of the right member's bottom flange. The pair's overall width is 2 *
				// vertices[1,1] + vertices[1,9].
				OpenGL.gl.Begin(OpenGL.gl.GL_POLYGON);

				OpenGL.gl.Vertex3f(-(-this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1,9] / 2), -this.vertices[1, 0] / 2, 0);
				OpenGL.gl.Vertex3f(-(-this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1,9] / 2), -this.vertices[1, 0] / 2 + this.vertices[1, 2], 0);
				OpenGL.gl.Vertex3f(-(-this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1,9] / 2), -this.vertices[1, 0] / 2 + this.vertices[1, 2], this.vertices[1, 4]);
				OpenGL.gl.Vertex3f(-(-this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1,9] / 2), -this.vertices[1, 0] / 2, this.vertices[1, 4]);
				OpenGL.gl.End();


			}

			else if (this.vertices[1,8] == 7.0f) { // CT Double C Tapered

				// This branch draws 12 faces: the 6-face profile of code 5, shifted by the same x
				// offset as code 6 and then mirrored. The left member is a top flange from x =
				// -vertices[1,1] - vertices[1,9]/2 to -vertices[1,9]/2, with its web at the gap
				// side. For example, a width of 100 and a gap of 20 give -110 to -10. This quad is
				// its outer top face.
				OpenGL.gl.Begin(OpenGL.gl.GL_POLYGON);

				OpenGL.gl.Vertex3f(this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1,9] / 2, this.vertices[1, 0] / 2, 0);
				OpenGL.gl.Vertex3f(-this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1,9] / 2, this.vertices[1, 0] / 2, 0);
				OpenGL.gl.Vertex3f(-this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1,9] / 2, this.vertices[1, 0] / 2, this.vertices[1, 4]);
				OpenGL.gl.Vertex3f(this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1,9] / 2, this.vertices[1, 0] / 2, this.vertices[1, 4]);
				OpenGL.gl.End();


				// The bottom is closed only under the left web, from x = -vertices[1,9]/2 -
				// vertices[1,3] to -vertices[1,9]/2, for example -16 to -10.
				OpenGL.gl.Begin(OpenGL.gl.GL_POLYGON);

				OpenGL.gl.Vertex3f(this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1,9] / 2, -this.vertices[1, 0] / 2, 0);
				OpenGL.gl.Vertex3f(this.vertices[1, 1] / 2 - this.vertices[1, 3] - this.vertices[1, 1] / 2 - this.vertices[1,9] / 2, -this.vertices[1, 0] / 2, 0);
				OpenGL.gl.Vertex3f(this.vertices[1, 1] / 2 - this.vertices[1, 3] - this.vertices[1, 1] / 2 - this.vertices[1,9] / 2, -this.vertices[1, 0] / 2, this.vertices[1, 4]);
				OpenGL.gl.Vertex3f(this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1,9] / 2, -this.vertices[1, 0] / 2, this.vertices[1, 4]);
				OpenGL.gl.End();


				// Underside of the left member's top flange, from its tip to its web.
				OpenGL.gl.Begin(OpenGL.gl.GL_POLYGON);

				OpenGL.gl.Vertex3f(this.vertices[1, 1] / 2 - this.vertices[1, 3] - this.vertices[1, 1] / 2 - this.vertices[1,9] / 2, this.vertices[1, 0] / 2 - this.vertices[1, 2], 0);
				OpenGL.gl.Vertex3f(-this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1,9] / 2, this.vertices[1, 0] / 2 - this.vertices[1, 2], 0);
				OpenGL.gl.Vertex3f(-this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1,9] / 2, this.vertices[1, 0] / 2 - this.vertices[1, 2], this.vertices[1, 4]);
				OpenGL.gl.Vertex3f(this.vertices[1, 1] / 2 - this.vertices[1, 3] - this.vertices[1, 1] / 2 - this.vertices[1,9] / 2, this.vertices[1, 0] / 2 - this.vertices[1, 2], this.vertices[1, 4]);
				OpenGL.gl.End();


				// Outer web face of the left member, at the gap, over the full height.
				OpenGL.gl.Begin(OpenGL.gl.GL_POLYGON);

				OpenGL.gl.Vertex3f(this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1,9] / 2, -this.vertices[1, 0] / 2, 0);
				OpenGL.gl.Vertex3f(this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1,9] / 2, this.vertices[1, 0] / 2 , 0);
				OpenGL.gl.Vertex3f(this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1,9] / 2, this.vertices[1, 0] / 2, this.vertices[1, 4]);
				OpenGL.gl.Vertex3f(this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1,9] / 2, -this.vertices[1, 0] / 2, this.vertices[1, 4]);
				OpenGL.gl.End();


				// The inner web face of the left member runs from the bottom up to the underside
				// of the flange.
				OpenGL.gl.Begin(OpenGL.gl.GL_POLYGON);

				OpenGL.gl.Vertex3f(this.vertices[1, 1] / 2 - this.vertices[1, 3] - this.vertices[1, 1] / 2 - this.vertices[1,9] / 2, -this.vertices[1, 0] / 2, 0);
				OpenGL.gl.Vertex3f(this.vertices[1, 1] / 2 - this.vertices[1, 3] - this.vertices[1, 1] / 2 - this.vertices[1,9] / 2, this.vertices[1, 0] / 2 - this.vertices[1, 2], 0);
				OpenGL.gl.Vertex3f(this.vertices[1, 1] / 2 - this.vertices[1, 3] - this.vertices[1, 1] / 2 - this.vertices[1,9] / 2, this.vertices[1, 0] / 2 - this.vertices[1, 2], this.vertices[1, 4]);
				OpenGL.gl.Vertex3f(this.vertices[1, 1] / 2 - this.vertices[1, 3] - this.vertices[1, 1] / 2 - this.vertices[1,9] / 2, -this.vertices[1, 0] / 2, this.vertices[1, 4]);
				OpenGL.gl.End();


				// Tip of the left member's top flange, one thickness tall.
				OpenGL.gl.Begin(OpenGL.gl.GL_POLYGON);

				OpenGL.gl.Vertex3f(-this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1,9] / 2, this.vertices[1, 0] / 2, 0);
				OpenGL.gl.Vertex3f(-this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1,9] / 2, this.vertices[1, 0] / 2 - this.vertices[1, 2], 0);
				OpenGL.gl.Vertex3f(-this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1,9] / 2, this.vertices[1, 0] / 2 - this.vertices[1, 2], this.vertices[1, 4]);
				OpenGL.gl.Vertex3f(-this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1,9] / 2, this.vertices[1, 0] / 2, this.vertices[1, 4]);
				OpenGL.gl.End();


				// The right member repeats the six left faces with x negated, giving a mirror pair
				// about x = 0 that is separated by vertices[1,9]. This is its outer top face.
				OpenGL.gl.Begin(OpenGL.gl.GL_POLYGON);

				OpenGL.gl.Vertex3f(-(this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1,9] / 2), this.vertices[1, 0] / 2, 0);
				OpenGL.gl.Vertex3f(-(-this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1,9] / 2), this.vertices[1, 0] / 2, 0);
				OpenGL.gl.Vertex3f(-(-this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1,9] / 2), this.vertices[1, 0] / 2, this.vertices[1, 4]);
				OpenGL.gl.Vertex3f(-(this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1,9] / 2), this.vertices[1, 0] / 2, this.vertices[1, 4]);
				OpenGL.gl.End();


				// Bottom strip under the right web, for example from x = 10 to 16.
				OpenGL.gl.Begin(OpenGL.gl.GL_POLYGON);

				OpenGL.gl.Vertex3f(-(this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1,9] / 2), -this.vertices[1, 0] / 2, 0);
				OpenGL.gl.Vertex3f(-(this.vertices[1, 1] / 2 - this.vertices[1, 3] - this.vertices[1, 1] / 2 - this.vertices[1,9] / 2), -this.vertices[1, 0] / 2, 0);
				OpenGL.gl.Vertex3f(-(this.vertices[1, 1] / 2 - this.vertices[1, 3] - this.vertices[1, 1] / 2 - this.vertices[1,9] / 2), -this.vertices[1, 0] / 2, this.vertices[1, 4]);
				OpenGL.gl.Vertex3f(-(this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1,9] / 2), -this.vertices[1, 0] / 2, this.vertices[1, 4]);
				OpenGL.gl.End();


				// Underside of the right member's top flange, from its web out to its tip.
				OpenGL.gl.Begin(OpenGL.gl.GL_POLYGON);

				OpenGL.gl.Vertex3f(-(this.vertices[1, 1] / 2 - this.vertices[1, 3] - this.vertices[1, 1] / 2 - this.vertices[1,9] / 2), this.vertices[1, 0] / 2 - this.vertices[1, 2], 0);
				OpenGL.gl.Vertex3f(-(-this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1,9] / 2), this.vertices[1, 0] / 2 - this.vertices[1, 2], 0);
				OpenGL.gl.Vertex3f(-(-this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1,9] / 2), this.vertices[1, 0] / 2 - this.vertices[1, 2], this.vertices[1, 4]);
				OpenGL.gl.Vertex3f(-(this.vertices[1, 1] / 2 - this.vertices[1, 3] - this.vertices[1, 1] / 2 - this.vertices[1,9] / 2), this.vertices[1, 0] / 2 - this.vertices[1, 2], this.vertices[1, 4]);
				OpenGL.gl.End();


				// Outer web face of the right member at x = +vertices[1,9]/2.
				OpenGL.gl.Begin(OpenGL.gl.GL_POLYGON);

				OpenGL.gl.Vertex3f(-(this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1,9] / 2), -this.vertices[1, 0] / 2, 0);
				OpenGL.gl.Vertex3f(-(this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1,9] / 2), this.vertices[1, 0] / 2, 0);
				OpenGL.gl.Vertex3f(-(this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1,9] / 2), this.vertices[1, 0] / 2, this.vertices[1, 4]);
				OpenGL.gl.Vertex3f(-(this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1,9] / 2), -this.vertices[1, 0] / 2, this.vertices[1, 4]);
				OpenGL.gl.End();


				// Inner web face of the right member, from the bottom up to the flange underside.
				OpenGL.gl.Begin(OpenGL.gl.GL_POLYGON);

				OpenGL.gl.Vertex3f(-(this.vertices[1, 1] / 2 - this.vertices[1, 3] - this.vertices[1, 1] / 2 - this.vertices[1,9] / 2), -this.vertices[1, 0] / 2, 0);
				OpenGL.gl.Vertex3f(-(this.vertices[1, 1] / 2 - this.vertices[1, 3] - this.vertices[1, 1] / 2 - this.vertices[1,9] / 2), this.vertices[1, 0] / 2 - this.vertices[1, 2], 0);
				OpenGL.gl.Vertex3f(-(this.vertices[1, 1] / 2 - this.vertices[1, 3] - this.vertices[1, 1] / 2 - this.vertices[1,9] / 2), this.vertices[1, 0] / 2 - this.vertices[1, 2], this.vertices[1, 4]);
				OpenGL.gl.Vertex3f(-(this.vertices[1, 1] / 2 - this.vertices[1, 3] - this.vertices[1, 1] / 2 - this.vertices[1,9] / 2), -this.vertices[1, 0] / 2, this.vertices[1, 4]);
				OpenGL.gl.End();


				// Tip of the right member's top flange at x = vertices[1,1] + vertices[1,9]/2, the
				// last of the 12 faces.
				OpenGL.gl.Begin(OpenGL.gl.GL_POLYGON);

				OpenGL.gl.Vertex3f(-(-this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1,9] / 2), this.vertices[1, 0] / 2, 0);
				OpenGL.gl.Vertex3f(-(-this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1,9] / 2), this.vertices[1, 0] / 2 - this.vertices[1, 2], 0);
				OpenGL.gl.Vertex3f(-(-this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1,9] / 2), this.vertices[1, 0] / 2 - this.vertices[1, 2], this.vertices[1, 4]);
				OpenGL.gl.Vertex3f(-(-this.vertices[1, 1] / 2 - this.vertices[1, 1] / 2 - this.vertices[1,9] / 2), this.vertices[1, 0] / 2, this.vertices[1, 4]);
				OpenGL.gl.End();



			}

			// Restores the matrix saved by PushMatrix, so this member's offset and rotations do
			// not build up onto later entities. Every branch, including an unknown shape code,
			// falls through to this single pop, which keeps the push and pop paired.
			OpenGL.gl.PopMatrix();
        }



    }

}
