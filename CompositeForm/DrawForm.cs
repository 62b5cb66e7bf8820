/*
 * Draws a steel I-beam with shear studs on top into an OpenGL control. JetComposite hides the
 * legend and labels and reads the beam and stud sizes as floats. It adds sixteen SteelBlue quads
 * for the flange faces, web faces and end caps. The beam is centred on the origin, with length
 * along x, flange width along y and depth along z. It then walks the stations in order and adds
 * one gray stud entity at each point of an evenly spaced grid on the top flange.
 */
using ZalneLix;
using openglFramework.Standard;
using System.Drawing;
using System.Windows.Forms;

namespace CompositeForm
{
    public class DrawForm
    {
        /// <summary>
        /// StudRows, StudColumns and e2_edge are indexed by station, so each must have at least as
        /// many entries as StationLengths.
        /// </summary>
        public static void JetComposite(CustomOpenGL.OpenGLControl oglControl, Beam beam)
        {
            oglControl.ShowLegend = false;
            oglControl.ShowLabels = false;
            float L = (float)beam.L;
            float b = (float)beam.Section.bfo;
            float h = (float)beam.Section.h;
            float tf = (float)beam.Section.tfo;
            float tw = (float)beam.Section.tw;
            float hs = (float)beam.Stud.h_stud;
            // lf and lw are fixed at 0.003 and passed unchanged to every stud entity, whatever the
            // beam size.
            float lf = (float)0.003;
            float lw = (float)0.003;
            float ds = (float)beam.Stud.ds;
            float dx = (float)beam.Stud.d2;
            float dy = (float)beam.Stud.d3;
            float x0 = 0;
            float y0 = 0;
            // Q1 to Q4 are horizontal planes covering the full length and width b. They sit at z =
            // h/2, h/2 - tf, -h/2 and -h/2 + tf, the outer and inner faces of both flanges. For h
            // = 0.3 and tf = 0.02 these are 0.15, 0.13, -0.15 and -0.13.
            CustomOpenGL.QuadComposite Q1 = new CustomOpenGL.QuadComposite(L / 2, b / 2, h / 2, L / 2, -b / 2, h / 2, -L / 2, -b / 2, h / 2, -L / 2, b / 2, h / 2, Color.SteelBlue);
            oglControl.AddEntity(Q1);
            CustomOpenGL.QuadComposite Q2 = new CustomOpenGL.QuadComposite(L / 2, b / 2, h / 2 - tf, L / 2, -b / 2, h / 2 - tf, -L / 2, -b / 2, h / 2 - tf, -L / 2, b / 2, h / 2 - tf, Color.SteelBlue);
            oglControl.AddEntity(Q2);
            CustomOpenGL.QuadComposite Q3 = new CustomOpenGL.QuadComposite(L / 2, b / 2, -h / 2, L / 2, -b / 2, -h / 2, -L / 2, -b / 2, -h / 2, -L / 2, b / 2, -h / 2, Color.SteelBlue);
            oglControl.AddEntity(Q3);
            CustomOpenGL.QuadComposite Q4 = new CustomOpenGL.QuadComposite(L / 2, b / 2, -h / 2 + tf, L / 2, -b / 2, -h / 2 + tf, -L / 2, -b / 2, -h / 2 + tf, -L / 2, b / 2, -h / 2 + tf, Color.SteelBlue);
            oglControl.AddEntity(Q4);
            //web
            CustomOpenGL.QuadComposite Q5 = new CustomOpenGL.QuadComposite(L / 2, tw / 2, -h / 2 + tf, L / 2, tw / 2, h / 2 - tf, -L / 2, tw / 2, h / 2 - tf, -L / 2, tw / 2, -h / 2 + tf, Color.SteelBlue);
            oglControl.AddEntity(Q5);
            // This quad and Q5 are the two web faces at y = ±tw/2, running between the inner
            // flange faces.
            CustomOpenGL.QuadComposite Q6 = new CustomOpenGL.QuadComposite(L / 2, -tw / 2, -h / 2 + tf, L / 2, -tw / 2, h / 2 - tf, -L / 2, -tw / 2, h / 2 - tf, -L / 2, -tw / 2, -h / 2 + tf, Color.SteelBlue);
            oglControl.AddEntity(Q6);
            // Q7 to Q10 close the long edges of the flanges at y = ±b/2, each a strip tf thick.
            CustomOpenGL.QuadComposite Q7 = new CustomOpenGL.QuadComposite(L / 2, b / 2, h / 2 - tf, L / 2, b / 2, h / 2, -L / 2, b / 2, h / 2, -L / 2, b / 2, h / 2 - tf, Color.SteelBlue);
            oglControl.AddEntity(Q7);
            CustomOpenGL.QuadComposite Q8 = new CustomOpenGL.QuadComposite(L / 2, -b / 2, h / 2 - tf, L / 2, -b / 2, h / 2, -L / 2, -b / 2, h / 2, -L / 2, -b / 2, h / 2 - tf, Color.SteelBlue);
            oglControl.AddEntity(Q8);
            CustomOpenGL.QuadComposite Q9 = new CustomOpenGL.QuadComposite(L / 2, b / 2, -h / 2 + tf, L / 2, b / 2, -h / 2, -L / 2, b / 2, -h / 2, -L / 2, b / 2, -h / 2 + tf, Color.SteelBlue);
            oglControl.AddEntity(Q9);
            CustomOpenGL.QuadComposite Q10 = new CustomOpenGL.QuadComposite(L / 2, -b / 2, -h / 2 + tf, L / 2, -b / 2, -h / 2, -L / 2, -b / 2, -h / 2, -L / 2, -b / 2, -h / 2 + tf, Color.SteelBlue);
            oglControl.AddEntity(Q10);
            // Q11 and Q12 cap the bottom flange at x = +L/2 and x = -L/2.
            CustomOpenGL.QuadComposite Q11 = new CustomOpenGL.QuadComposite(L / 2, b / 2, -h / 2 + tf, L / 2, b / 2, -h / 2, L / 2, -b / 2, -h / 2, L / 2, -b / 2, -h / 2 + tf, Color.SteelBlue);
            oglControl.AddEntity(Q11);
            CustomOpenGL.QuadComposite Q12 = new CustomOpenGL.QuadComposite(-L / 2, b / 2, -h / 2 + tf, -L / 2, b / 2, -h / 2, -L / 2, -b / 2, -h / 2, -L / 2, -b / 2, -h / 2 + tf, Color.SteelBlue);
            oglControl.AddEntity(Q12);

            // Q13 and Q14 cap the top flange, and Q15 and Q16 cap the web, at the two beam ends.
            CustomOpenGL.QuadComposite Q13 = new CustomOpenGL.QuadComposite(L / 2, b / 2, h / 2 - tf, L / 2, b / 2, h / 2, L / 2, -b / 2, h / 2, L / 2, -b / 2, h / 2 - tf, Color.SteelBlue);
            oglControl.AddEntity(Q13);
            CustomOpenGL.QuadComposite Q14 = new CustomOpenGL.QuadComposite(-L / 2, b / 2, h / 2 - tf, -L / 2, b / 2, h / 2, -L / 2, -b / 2, h / 2, -L / 2, -b / 2, h / 2 - tf, Color.SteelBlue);
            oglControl.AddEntity(Q14);
            CustomOpenGL.QuadComposite Q15 = new CustomOpenGL.QuadComposite(L / 2, tw / 2, h / 2 - tf, L / 2, tw / 2, -h / 2 + tf, L / 2, -tw / 2, -h / 2 + tf, L / 2, -tw / 2, h / 2 - tf, Color.SteelBlue);
            oglControl.AddEntity(Q15);
            CustomOpenGL.QuadComposite Q16 = new CustomOpenGL.QuadComposite(-L / 2, tw / 2, h / 2 - tf, -L / 2, tw / 2, -h / 2 + tf, -L / 2, -tw / 2, -h / 2 + tf, 0 - L / 2, -tw / 2, h / 2 - tf, Color.SteelBlue);
            oglControl.AddEntity(Q16);



           // Shear connections

            CustomOpenGL.SectionComposite S0;
            // distance tracks where the current station starts along the beam. From station 1
            // onward the previous station's length is added first. With StartingLoc 0 and lengths
            // [2, 3], station 1 starts at 2.
            double distance = beam.StartingLoc;

            for (int j= 0; j < beam.StationLengths.Length; j++)
            {
                // Column offsets are stored in [i, 0] and row offsets in [i, 1], each indexed on
                // its own. Every stud pairs one column entry with one row entry.
                double[,] location = new double[beam.StudRows[j] * beam.StudColumns[j], 2];
                
                if(j!=0)
                {
                    distance += beam.StationLengths[j - 1]; 
                }
               

                // The station is cut into StudColumns + 1 equal gaps, so no stud sits on a station
                // boundary. A length of 3 with 2 columns gives d2 = 1, with studs at 1 and 2.
                double d2 = beam.StationLengths[j] / (beam.StudColumns[j] + 1);
                // Rows are spaced the same way across the width left after removing both edge
                // distances. With b = 0.2, edge 0.05 and 1 row, e2 = 0.05 and the stud sits at y =
                // 0.1.
                double e2 = (b - 2 * beam.e2_edge[j]) / (beam.StudRows[j] + 1);
               
                for (int i= 1; i <= beam.StudColumns[j]; i++)
                {
                    
                    location[i - 1, 0] = i * d2;

                }
                
                for (int i = 1; i <= beam.StudRows[j]; i++)
                {
                   
                    location[i - 1, 1] = beam.e2_edge[j] + i * e2;

                }
               

                for (int x = 0; x < beam.StudColumns[j]; x++)
                {
                    for (int y = 0; y < beam.StudRows[j]; y++)
                    {

                        // Subtracting L/2 and b/2 moves station-relative offsets into the centred
                        // beam frame. z = h/2 puts the stud on the top flange surface. In the row
                        // example, y 0.1 becomes 0.
                        S0 = new CustomOpenGL.SectionComposite((float)distance + (float)location[x,0] + x0 - L/2, (float)location[y, 1] + y0 - b/2, h / 2, hs, lf, lw, ds, dx, dy, Color.Gray);
                        oglControl.AddEntity(S0);
                    }
                }

            }

            

          
        }

      

        /// <summary>
        /// The body is empty, so calling Studs has no effect.
        /// </summary>
        public static void Studs(float stationlength)
        {

        }

    }
}
