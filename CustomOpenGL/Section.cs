/*
 * Stores a section's placement point and its size, angle and type parameters in a float array of 4
 * rows by 10 columns, with no derived geometry computed here.
 */
using System;
using System.Windows.Forms;
using System.Drawing;
using openglFramework;
using openglFramework.Standard;


namespace CustomOpenGL
{
    partial class Section:EntityProfessional
    {
        protected float[] normal;

        public Section(float x1, float y1, float z1, float h, float b, float tf, float tw, float l, float angle1, float angle2, float angle3, int sectype, Color color):base(color)
        {
            // Only rows 0 and 1 are filled; rows 2 and 3 stay zero.
            vertices=new float[4,10];
            vertices2D=new float[4,10];
 

            vertices[0,0]=x1;
            vertices[0,1]=y1;
            vertices[0,2]=z1;
            vertices[1, 0] = h;
            vertices[1, 1] = b;
            vertices[1, 2] = tf;
            vertices[1, 3] = tw;
            vertices[1, 4] = l;
            vertices[1, 5] = angle1;
            vertices[1, 6] = angle2;
            vertices[1, 7] = angle3;
            // The integer type is kept as a float alongside the other values.
            vertices[1, 8] = sectype;

            vertices[1, 9] = 0.02f;
        }

    }
}
