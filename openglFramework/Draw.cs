/*
 * Builds demonstration scenes by setting display options on an OpenGLControl and then passing
 * geometry built from literal coordinates to AddEntity, with some scenes also attaching
 * LeaderAndText labels through labels.Add. Each public static method stands alone and takes one
 * control; only Drawing takes an OpenGLControlStandard. Every method that builds a Surface calls
 * Surface.InitNurbs(4096) before creating it. OpenGLControl.ChordalError is set through the class,
 * not an instance, so the value from NurbsSurface, SurfaceModel or SurfaceModeling stays in force
 * for any scene built later that does not set it. Solids are built from flat faces, or from NURBS
 * lines and arcs that are extruded or revolved and then cut with closed TrimCurve loops and
 * circular holes.
 */
using System.Drawing;
using System.Windows.Forms;
using openglFramework;
using openglFramework.Labels;
using openglFramework.Geometry;
using openglFramework.Standard;
using openglFramework.Nurbs;

namespace openglFramework
{
    /// <summary>
    /// demonstration examples
    /// </summary>
    public class Draw
    {
        /// <summary>
        /// jet fighter
        /// </summary>
        /// <param name="oglControl">openGLControl on which to draw</param>
        public static void Jet(OpenGLControl oglControl)
        {
            oglControl.ShowLegend = false;
            // The four upper body triangles all meet at (0,-30,15). Their outer edges run round
            // (15,-30,0), (0,-60,0), (-15,-30,0) and the nose (0,56,0), the same four points the
            // belly quad uses, so together they close the body.
            oglControl.AddEntity(new Triangle(15,-30,0, 0,-30,15, 0,-60,0, Color.Cyan));     // tail
            oglControl.AddEntity(new Triangle(0,-60,0, 0,-30,15, -15,-30,0, Color.Cyan));      // tail
            oglControl.AddEntity(new Triangle(-15,-30,0, 0,-30,15, 0,56,0, Color.FromArgb(148, 148, 148)));   // fuselage
            TriangleWithTexture fuselageahead = new TriangleWithTexture(0,56,0, 0,-30,15, 15,-30,0, Color.FromArgb(148, 148, 148), "Textures.side.tif");    // fuselage ahead
            oglControl.AddEntity(fuselageahead);
            // The texture keeps its proportions, using the first edge as one texture unit. That
            // edge runs from (0,56,0) to (0,-30,15) and is sqrt(86²+15²) ≈ 87.30 long. The third
            // vertex projects 84.72 along it (0.9705) and lies 21.06 off it (0.2412).
            fuselageahead.SetTextureCoords(new float[]{0.0f, 0}, new float[]{1, 0}, new float[]{0.9705f, 0.2412f});
            QuadWithTexture fuselagebelly = new QuadWithTexture(0,56,0, 15,-30,0, 0,-60,0, -15,-30,0, Color.FromArgb(148, 148, 148), "Textures.belly.tif");   // fuselage belly
            oglControl.AddEntity(fuselagebelly);
            // Belly coordinates use one scale of 116 units per texture unit, the nose-to-tail
            // length from y=56 to y=-60, centred on x=0. For example, (15,-30) maps to u = 0.5 +
            // 15/116 = 0.6293 and v = (56+30)/116 = 0.7414.
            fuselagebelly.SetTextureCoords(new float[] {0.5f, 0}, new float[] {0.6293f, 0.7414f}, new float[] {0.5f, 1}, new float[] {0.3707f, 0.7414f});
            // The four wing triangles use only the points (0,-27,2), (-60,8,2), (60,8,2) and
            // (0,8,7), so they close a flat tetrahedron.
            oglControl.AddEntity(new Triangle(0,-27,2, -60,8,2, 60,8,2, Color.CornflowerBlue));        // wing
            oglControl.AddEntity(new Triangle(60,8,2, 0,8,7, 0,-27,2, Color.CornflowerBlue));           // wing
            oglControl.AddEntity(new Triangle(60,8,2, -60,8,2, 0,8,7, Color.CornflowerBlue));           // wing
            oglControl.AddEntity(new Triangle(0,-27,2, 0,8,7, -60,8,2, Color.CornflowerBlue));          // wing
            // Like the wing, the four cockpit triangles close a tetrahedron on (-30,57,-0.5),
            // (30,57,-0.5), (0,40,-0.5) and the raised point (0,57,4).
            oglControl.AddEntity(new Triangle(-30,57,-0.5f, 30,57,-0.5f, 0,40,-0.5f, Color.Crimson));   // cockpit
            oglControl.AddEntity(new Triangle(0,40,-0.5f, 30,57,-0.5f, 0,57,4, Color.Crimson));         // cockpit
            oglControl.AddEntity(new Triangle(0,57,4, -30,57,-0.5f, 0,40,-0.5f, Color.Crimson));        // cockpit
            oglControl.AddEntity(new Triangle(30,57,-0.5f, -30,57,-0.5f, 0,57,4, Color.Crimson));       // cockpit
            // The three spine triangles share the apex (0,65,25), which is also where the "Tail"
            // label below is anchored.
            oglControl.AddEntity(new Triangle(0,40,0.5f, 3,57,0.5f, 0,65,25, Color.Chartreuse));        // spine
            oglControl.AddEntity(new Triangle(0,65,25, -3,57,0.5f, 0,40,0.5f, Color.Chartreuse));       // spine
            oglControl.AddEntity(new Triangle(3,57,0.5f, -3,57,0.5f, 0,65,25, Color.Chartreuse));       // spine

            // decorating lines
            oglControl.AddEntity(new RichLine(-22,0,-5, 22,0,-5, 1, 0xf60f, Color.White));

            // The markers sit at the height of the wing tip vertex (-60,8,2), behind it in y.
            // Their gaps of 4, 5, 6 and 7 units grow by one each time.
            oglControl.AddEntity(new Standard.Point(-60,12,2, Color.Black));
            oglControl.AddEntity(new Standard.Point(-60,16,2, Color.Black));
            oglControl.AddEntity(new Standard.Point(-60,21,2, Color.Black));
            oglControl.AddEntity(new Standard.Point(-60,27,2, Color.Black));
            oglControl.AddEntity(new Standard.Point(-60,34,2, Color.Black));

            // revolving parts
            Transformation parallelToXZ = new Transformation(0, -90, 0,0,0,0);
            // Each circle pairs with one of the crosses drawn by the Line calls below. The cross
            // centres (20,0,-5), (-20,0,-5) and (0,-42,-6) hold this circle's first three numbers
            // in reverse order.
            oglControl.AddEntity(new Standard.Circle(-5, 0, 20, 3, parallelToXZ, Color.Black));
            oglControl.AddEntity(new Standard.Circle(-5, 0, -20, 3, parallelToXZ, Color.Black));
            oglControl.AddEntity(new Standard.Circle(-6, -42, 0, 2, parallelToXZ, Color.Black));
            // Each cross is two 2-unit segments, one along z and one along y, meeting at the
            // centre.
            oglControl.AddEntity(new Standard.Line(-20, 0, -6, -20, 0, -4, Color.Black));
            oglControl.AddEntity(new Standard.Line(-20, -1, -5, -20, 1, -5, Color.Black));
            oglControl.AddEntity(new Standard.Line(20, 0, -6, 20, 0, -4, Color.Black));
            oglControl.AddEntity(new Standard.Line(20, -1, -5, 20, 1, -5, Color.Black));
            oglControl.AddEntity(new Standard.Line(0,-41,-6, 0,-43,-6, Color.Black));
            oglControl.AddEntity(new Standard.Line(0,-42,-7, 0,-42,-5, Color.Black));

            // labels
            oglControl.labels.Add(new LeaderAndText(60,8,2, "Left wing", 30));
            // Both labels are anchored on existing vertices: (60,8,2) is the positive-x wing tip
            // and (0,65,25) is the spine apex.
            oglControl.labels.Add(new LeaderAndText(0,65,25, "Tail", 30));
        }

        /// <summary>
        /// NURBS Curve
        /// </summary>
        /// <param name="oglControl">openGLControl on which to draw</param>
        public static void NurbsCurve(OpenGLControl oglControl)
        {
            oglControl.ShowControl = true;
            // knot vector
            float[] knots = new float[] {0.0f, 0.0f, 0.0f, 0.0f,
                                         0.25f, 0.5f, 0.5f, 0.75f,
                                         1.0f, 1.0f, 1.0f, 1.0f};
            // control points
            float[,] points = new float[,] {{-50,-70, 0, 1}, {-100,-50, 0, 1}, {-130, 0, 0, 1},  {-120,30, 0, 1},
                                            {-80,40, 0, 1},  {-50,60,  0, 1},  {-60, 90, 0, 1},  {-100,110, 0, 1}};

            // generate curve
            Curve curve = new Curve(knots, 3, points, Color.Red);
            // With 3 as the degree, the 12 knots equal 8 control points plus 3 plus 1. Four equal
            // knots at each end clamp the curve to the first and last control points, and 0.5
            // appears twice inside. Every control point carries 1 in its fourth column.
            oglControl.AddEntity(curve);
            
            // point inversion
            float[] probe = {-80, -20, 0};  // probe
            // The probe is drawn in white so it can be compared with its projection, which is
            // drawn in yellow.
            oglControl.AddEntity(new Standard.Point(probe[0], probe[1], probe[2], Color.White));

            // Both values are passed by ref to ProjectOn and receive its result; parameter also
            // starts the search at 0.
            float parameter = 0;
            float[] curvePoint = new float[3];

            // Besides the probe and the ref outputs, the call receives the start value 0.0f, two
            // tolerances (0.01f and 0.02f) and 100, the count passed as the last argument.
            curve.ProjectOn(probe, 0.0f, ref parameter, ref curvePoint, 0.01f, 0.02f, 100);
            // This point is drawn from whatever curvePoint holds after the call, since the call's
            // return value is not used.
            oglControl.AddEntity(new Standard.Point(curvePoint[0], curvePoint[1], curvePoint[2], Color.Yellow));

            // NURBS circle
            oglControl.AddEntity(new Nurbs.Circle(new float[] {60,120,0}, new float[] {1,0,0}, new float[] {0,1,0}, 30, Color.GreenYellow));

            // labels
            oglControl.labels.Add(new LeaderAndText(-80, -20, 0, "Point inversion", 50));
            // The label point (60,150,0) is the circle's centre (60,120,0) moved up by the radius
            // 30, which puts it on the top of the circle.
            oglControl.labels.Add(new LeaderAndText(60, 150, 0, "Nurbs circle", 50));
        }

        /// <summary>
        /// global interpolation
        /// </summary>
        /// <param name="oglControl">openGLControl on which to draw</param>
        public static void GlobalInterpolation(OpenGLControl oglControl)
        {
            oglControl.ShowControl = true;
            // These are five input points, all in the z=0 plane.
            float[,] points = new float[,] { { 0, 0, 0 }, {30, 40, 0}, {-10, 40, 0}, {-40, 0, 0}, {-40, -30, 0} };
            // GetLength(0) counts the rows, which is 5 here, so each input point gets a white
            // marker for comparison with the blue curve.
            for (int i = 0; i < points.GetLength(0); i++)
            {
                oglControl.AddEntity(new Standard.Point(points[i, 0], points[i, 1], points[i, 2], Color.White));
            }
            // Unlike the NURBS constructor above, this one takes no knots or weights: only the 5×3
            // point array and 4.
            Curve curve = new Curve(points, 4, Color.Blue);
            oglControl.AddEntity(curve);
            // The label is anchored on the second input point (30,40,0).
            oglControl.labels.Add(new LeaderAndText(30, 40, 0, "Global interpolation", 50));
        }

        /// <summary>
        /// NURBS surface
        /// </summary>
        /// <param name="oglControl">openGLControl on which to draw</param>
        public static void NurbsSurface(OpenGLControl oglControl)
        {
            oglControl.BackFaceCulling = false;
            // ChordalError is a class-level setting, so 0.001 stays in effect for later scenes
            // that do not set it themselves.
            OpenGLControl.ChordalError = 0.001f;
            oglControl.EdgeWeight = 2;
            oglControl.FieldOfView = 120;
            oglControl.ShowControl = true;
            // knot vector
            float[] knots = new float[] { 0.0f, 0.0f, 0.0f, 0.0f, 1.0f, 1.0f, 1.0f, 1.0f };

            // control points
            float[,,] points = new float[4, 4, 4];
            // The loops fill a 4×4 grid of control points. The last index holds x, y, z and a
            // fourth value that is always 1.
            for (int j = 0; j < 4; j++)
            {
                for (int i = 0; i < 4; i++)
                {
                    // The products are integer divisions, so x takes the values 0, 33, 66 and 100
                    // rather than evenly spaced thirds; y takes 0, 20, 40 and 60.
                    points[i, j, 0] = i * 100 / 3;
                    points[i, j, 1] = j * 60 / 3;
                    points[i, j, 2] = 0;
                    points[i, j, 3] = 1;
                    // The two middle points of row j=1 rise to z=50 and those of row j=0 to z=10;
                    // every other point stays at z=0.
                    if ((i == 1 && j == 1) || (i == 2 && j == 1)) points[i, j, 2] = 50;
                    if ((i == 1 && j == 0) || (i == 2 && j == 0)) points[i, j, 2] = 10;
                }
            }

            // generate surface
            Surface.InitNurbs(4096);
            // The eight knots equal 4 points plus 3 plus 1 in each direction. Four zeros then four
            // ones leave no interior knot, so the same array serves both directions.
            Surface surface = new Surface(knots, knots, 3, 3, points, Color.MediumVioletRed); ;
            // SetSpan(100, 60) matches the grid's extent of 0 to 100 in x and 0 to 60 in y, and
            // every trim and hole coordinate below stays inside that range.
            surface.SetSpan(100, 60);
            surface.SetSubdivisions(33, 20);
            oglControl.AddEntity(surface);

            // trimming
            TrimCurve trim = new TrimCurve(5);
            // The five segments form a closed loop, running right, up, left, down the arc and down
            // again: (5,5)→(95,5)→(95,55)→(40,55)→arc→(5,20)→(5,5).
            trim.Add(new TrimLine(5f, 5f, 95f, 5f, 80));
            trim.Add(new TrimLine(95, 5, 95, 55, 40));
            trim.Add(new TrimLine(95, 55, 40, 55, 40));
            // The arc is centred at (5,55) with a radius of 35. At 360° it starts at (40,55),
            // where the previous line ends, and a sweep of -90 brings it to 270°, at (5,20), where
            // the next line starts.
            trim.Add(new TrimArc(5, 55, 35, 360, -90, 40));
            trim.Add(new TrimLine(5, 20, 5, 5, 10));
            surface.AddTrimmingCurve(trim);

            // holes
            surface.AddCircularHole(65, 35, 4, 32);
            surface.AddCircularHole(65, 45, 3, 32);
            surface.AddCircularHole(75, 35, 4, 32);
            surface.AddCircularHole(75, 45, 3, 32);
        }

        /// <summary>
        /// NURBS model
        /// </summary>
        /// <param name="oglControl">openGLControl on which to draw</param>
        public static void SurfaceModel(OpenGLControl oglControl)
        {
            // parameters of openGL scene
            oglControl.BackFaceCulling = false;
            // Set through the class, so 0.03 persists into later scenes.
            OpenGLControl.ChordalError = 0.03f;
            oglControl.EdgeWeight = 2;
            oglControl.ShowControl = false;

            // Lines use color1 and arcs use color2, which keeps them apart even though both are
            // currently gray.
            Color color1 = Color.Gray;
            Color color2 = Color.Gray;

            Surface.InitNurbs(4096);

            // The profile is an L with a rounded corner: this wall at x=0 runs from y=50 down to
            // y=10, arc1 turns the corner, and line2 runs along y=0. All three are extruded 17 in
            // z.
            Nurbs.Line line1 = new Nurbs.Line(0, 50, 0, 10, color1);
            Surface lbase = line1.Extrude(0, 0, 17);
            lbase.SetSubdivisions(2, 2);
            // The four slots step by 3 in their first argument, at 5, 8, 11 and 14.
            lbase.AddVerticalSlot(5, 3, 0.75f, 11, 6);
            lbase.AddVerticalSlot(8, 3, 0.75f, 11, 6);
            lbase.AddVerticalSlot(11, 3, 0.75f, 11, 6);
            lbase.AddVerticalSlot(14, 3, 0.75f, 11, 6);
            oglControl.AddEntity(lbase);

            // The arc is centred at (10,10) with a radius of 10. It starts at 180°, at (0,10),
            // where line1 ends, and sweeps 90° to 270°, at (10,0), where line2 starts.
            Nurbs.Arc arc1 = new Nurbs.Arc(new float[] {10, 10, 0}, new float[] {1, 0, 0}, new float[] {0, 1, 0}, 10, 180, 90, color2);
            // The arguments pass the radius and sweep of the curve being divided; (10, 90) is used
            // for this radius-10 quarter arc.
            arc1.SetSubdivision(OpenGLControl.NumberOfSegments(10, 90));
            oglControl.AddEntity(arc1.Extrude(0, 0, 17));

            Nurbs.Line line2 = new Nurbs.Line(10, 0, 70, 0, color1);
            Surface surf1 = line2.Extrude(0, 0, 17);
            surf1.SetSubdivisions(2, 2);
            // n is computed once and reused for the radius-3 hole and every pin part, so their
            // edges get the same segment count.
            int n = OpenGLControl.NumberOfSegments(3, 360);
            // Measured from line2's start (10,0) along the line and up the extrusion, the hole
            // centre (6,11) lands at (16,0,11). That is the pin's revolve axis point below, and
            // its radius of 3 matches the pin's base radius of 19−16.
            surf1.AddCircularHole(6, 11, 3, n);
            surf1.ApplyTexture(3, "Textures.nurbs.tif");

            oglControl.AddEntity(surf1);


            // pin (top left)
            Nurbs.Line line3 = new Nurbs.Line(19, 0, 11, 18.3f, 0.5f, 11, color1);
            // The segment runs from radius 3 at y=0 to radius 2.3 at y=0.5 about the axis through
            // (16,0,11) along y, so revolving it gives a bevel at the pin's base.
            oglControl.AddEntity(line3.Revolve(new float[] {16, 0, 11}, new float[] {0, 1, 0}, -360, n));
            
            // This circle of radius 2.3 at y=0.5 is extruded 10 to y=10.5, where line3 ends and
            // line4 begins.
            Nurbs.Circle c1 = new Nurbs.Circle(new float[] {16, 0.5f, 11}, new float[] {1, 0, 0}, new float[] {0, 0, 1}, 2.3f, color1);
            c1.SetSubdivision(n);
            Surface surf2 = c1.Extrude(0, 10, 0);
            surf2.ApplyTexture(6, "Textures.thread.tif");
            surf2.SetSpan(1.75f, 1);
            oglControl.AddEntity(surf2);

            // The segment narrows from radius 2.3 at y=10.5 to 0.01 at y=12.5, forming the pin's
            // pointed tip.
            Nurbs.Line line4 = new Nurbs.Line(18.3f, 10.5f, 11, 16.01f, 12.5f, 11, color1);
            oglControl.AddEntity(line4.Revolve(new float[] {16, 0, 11}, new float[] {0, 1, 0}, -360, n));


            // pin (side left)
            Nurbs.Arc arc2 = new Nurbs.Arc(new float[] {3, 50, 17}, new float[] {1, 0, 0}, new float[] {0, 0, 1}, 3, 90, 90, color2);
            arc2.SetSubdivision(OpenGLControl.NumberOfSegments(3, 90));
            // The extrusion carries the rounded edge 40 along the wall, from y=50 to y=10.
            Surface surf3 = arc2.Extrude(0, -40, 0);
            oglControl.AddEntity(surf3);
            // Moving the arc itself by -40 in y puts it at y=10, where the corner fillet begins.
            // It must move before it is duplicated, so the copy starts there.
            arc2.ApplyTransform(new Transformation(0, 0, 0, 0, -40, 0));
            
            // The copy is reversed and then swept 90° about the z axis through (10,10), the fillet
            // centre, so the edge follows the corner. arc2 itself stays free for the next
            // transform.
            Curve arc3 = (Curve)arc2.Duplicate();
            arc3.Revert();
            oglControl.AddEntity(arc3.Revolve(new float[] { 10, 10, 0 }, new float[] { 0, 0, 1 }, 90, OpenGLControl.NumberOfSegments(10, 90)));

            // After this transform the arc is extruded 60 in x, matching line2's run from x=10 to
            // x=70.
            arc2.ApplyTransform(new Transformation(0, 0, 90, 20, 0, 0));
            oglControl.AddEntity(arc2.Extrude(60, 0, 0));
            
            
            // head
            Nurbs.Line line5 = new Nurbs.Line(0, 0, 20, 70, 0, 20, color1);
            // The head is a plate at z=20 spanning x 0..70 and y 0..50.
            Surface head = line5.Extrude(0, 50, 0);
            TrimCurve ht = new TrimCurve(5);
            // The loop is inset by 3 from the plate edges, matching the radius of the rounded
            // edges: (10,3)→(70,3)→(70,50)→(3,50)→(3,10)→arc→(10,3).
            ht.Add(new TrimLine(10, 3, 70, 3, 4));
            ht.Add(new TrimLine(70, 3, 70, 50));
            ht.Add(new TrimLine(70, 50, 3, 50));
            ht.Add(new TrimLine(3, 50, 3, 10, 3));
            // The arc is centred at (10,10) with a radius of 7, which is the fillet radius of 10
            // minus the inset of 3. It runs from 180°, at (3,10), to 270°, at (10,3).
            ht.Add(new TrimArc(10, 10, 7, 180, 90, OpenGLControl.NumberOfSegments(10, 90)));
            head.AddTrimmingCurve(ht);
            // The hole centre (30,24) lies on the axis that the nose below revolves about, and its
            // radius of 12 matches the nose's inner edge.
            head.AddCircularHole(30, 24, 12, OpenGLControl.NumberOfSegments(12, 360));
            head.ApplyTexture(4, "Textures.nurbsTop.tif");
            oglControl.AddEntity(head);

            
            // nose
            Curve[] curv2 = new Curve[2];
            // The arc is centred 12 from that axis. It starts at 270°, at (42,24,20) on the plate,
            // and a sweep of -85 ends at 185°: 42+3·cos185° = 39.0114 and 23+3·sin185° = 22.7385.
            // That end point is exactly where line curv2[1] starts.
            curv2[0] = new Nurbs.Arc(new float[] {42, 24, 23}, new float[] {1, 0, 0}, new float[] {0, 0, 1}, 3, 270, -85, color2);
            curv2[0].SetSubdivision(OpenGLControl.NumberOfSegments(3, 90));
            curv2[1] = new Nurbs.Line(39.0114f, 24, 22.7385f, 38.2011f, 24, 32, color1);
            foreach (Curve pr in curv2) {
                // Both profiles turn a full 360° about the z axis through (30,24), so the nose is
                // a ring.
                oglControl.AddEntity(pr.Revolve(new float[] {30, 24, 0}, new float[] {0, 0, 1}, 360, OpenGLControl.NumberOfSegments(12, 360)));
            }


            // borders
            oglControl.AddEntity(new RichLine(16, 15, 11, 16, -5, 11, 1, 0xf60f, Color.White));
            oglControl.AddEntity(new RichLine(30, 24, 18, 30, 24, 37, 1, 0xf60f, Color.White));
        }

        /// <summary>
        /// simple wedge
        /// </summary>
        /// <param name="oglControl">openGLControl on which to draw</param>
        public static void Wedge(OpenGLControl oglControl)
        {
            oglControl.ShowLegend = false;
            // The six corner points give five faces: front at z=0, side at x=30, top at y=20, the
            // sloping face and the textured base at y=0.
            oglControl.AddEntity(new Quad(0,20,0, 30,20,0, 30,0,0, 0,0,0, Color.SteelBlue));    // front
            oglControl.AddEntity(new Quad(30,0,0, 30,20,0, 30,20,20, 30,0,20, Color.SteelBlue));    // side
            oglControl.AddEntity(new Triangle(30,20,0, 0,20,0, 30,20,20, Color.SteelBlue));     // top
            oglControl.AddEntity(new Quad(0,0,0, 30,0,20, 30,20,20, 0,20,0, Color.SteelBlue));   // inclining face
            
            TriangleWithTexture tri1 = new TriangleWithTexture(0,0,0, 30,0,0, 30,0,20, Color.SteelBlue, "Textures.thisSideUp.tif");
            // The v value of 0.6666 is 20/30, the triangle's height over its width, so the texture
            // is not stretched.
            tri1.SetTextureCoords(new float[]{0,0}, new float[]{1,0}, new float[]{1,0.6666f});
            oglControl.AddEntity(tri1);
        }

        /// <summary>
        /// triangular knife blade
        /// </summary>
        /// <param name="oglControl">openGLControl on which to draw</param>
        public static void Blade(OpenGLControl oglControl)
        {
            oglControl.ShowLegend = false;
            oglControl.ShowProgress = false;
            oglControl.EdgeWeight = 2;
            oglControl.BackFaceCulling = false;
            Surface.InitNurbs(4096);
            // Extruding the 130-long line by 15 gives a 130 by 15 domain that the trim loop stays
            // inside.
            Nurbs.Line line = new Nurbs.Line(0,0, 130,0, Color.DeepPink);
            Surface blade = line.Extrude(0,0,15);
            TrimCurve bt = new TrimCurve(15);
            // The loop goes down the left end, then along the bottom with a step at x=35, then
            // through eight 3-unit teeth from x=61 to x=85. It continues along the arc and returns
            // along the top to (0,15).
            bt.Add(new TrimLine(0,15, 0,4, 2));
            bt.Add(new TrimLine(0,4, 35,4));
            bt.Add(new TrimLine(35,4, 35,0));
            bt.Add(new TrimLine(35,0, 61,0));
            bt.Add(new TrimLine(61,0, 64,3));
            bt.Add(new TrimLine(64,3, 67,0));
            bt.Add(new TrimLine(67,0, 70,3));
            bt.Add(new TrimLine(70,3, 73,0));
            bt.Add(new TrimLine(73,0, 76,3));
            bt.Add(new TrimLine(76,3, 79,0));
            bt.Add(new TrimLine(79,0, 82,3));
            bt.Add(new TrimLine(82,3, 85,0));
            bt.Add(new TrimLine(85,0, 94.0936f,0));
            // The arc is centred at (66,111) with a radius of 114.5. At 284.203° it starts at
            // (94.0936, 0), where the bottom line ends, and after a sweep of 18.8225° it reaches
            // (128.4039, 15), where the top line starts.
            bt.Add(new TrimArc(66,111,114.5f, 284.203f,18.8225f, 10));
            bt.Add(new TrimLine(128.4039f,15, 0,15, 2));
            blade.AddTrimmingCurve(bt);
            // Both holes lie in the band between y=4 and y=15, at x=5.5 and x=22.
            blade.AddCircularHole(5.5f, 9.5f, 2, 16);
            blade.AddCircularHole(22, 9.5f, 2, 16);
            blade.ApplyTexture(2, "Textures.blade.tif");
            
            oglControl.AddEntity(blade);
        }

        /// <summary>
        /// technical drawing with clear sharp edges
        /// </summary>
        /// <param name="oglControl">openGLControl on which to draw</param>
        public static void Drawing(OpenGLControlStandard oglControl)
        {
            oglControl.ProjectionMode = OpenGLControl.projectionType.Parallel;
            oglControl.TopView();
            oglControl.ShowLegend = false;
            oglControl.ShowProgress = false;
            oglControl.ShowOrigin = false;
            oglControl.ShowBoundingBox = false;
            // Both gradient ends are Ivory, so the background shows as one colour.
            oglControl.BackgroundMode = OpenGLControl.backgroundType.Gradient;
            oglControl.BackgroundTopColor = Color.Ivory;
            oglControl.BackgroundBottomColor = Color.Ivory;

            // The five lines close the outline (0,0)→(100,0)→(100,40)→(70,70)→(0,70)→(0,0).
            oglControl.AddEntity(new RichLine(0,0, 100,0, 2, Color.Black));

            oglControl.AddEntity(new RichLine(100,0, 100,40, 2, Color.Black));
            oglControl.AddEntity(new RichLine(100,40, 70,70, 2, Color.Black));
            oglControl.AddEntity(new RichLine(70,70, 0,70, 2, Color.Black));
            oglControl.AddEntity(new RichLine(0,70, 0,0, 2, Color.Black));

            // circle with directional lines
            oglControl.AddEntity(new RichLine(20,0,0, 20,70,0, 2, 0xfff, Color.SteelBlue));
            // The circle is centred at (60,35) with a radius of 15, drawn through the full 0 to
            // 360.
            oglControl.AddEntity(new RichArc(60,35, 15,0,360, 2, 0xffff, Color.Black));
            // The centre lines run 20 either side of (60,35), 5 beyond the circle's radius of 15.
            oglControl.AddEntity(new RichLine(60,15,0, 60,55,0, 1, 0xf60f, Color.Gray));
            oglControl.AddEntity(new RichLine(40,35,0, 80,35,0, 1, 0xf60f, Color.Gray));

            // The second view is a 50 by 70 rectangle from x=-90 to x=-40, split by a line at
            // x=-70.
            oglControl.AddEntity(new RichLine(-40,0, -40,70, 2, Color.Black));
            oglControl.AddEntity(new RichLine(-40,70, -90,70, 2, Color.Black));
            oglControl.AddEntity(new RichLine(-90,70, -90,0, 2, Color.Black));
            oglControl.AddEntity(new RichLine(-90,0, -40,0, 2, Color.Black));

            oglControl.AddEntity(new RichLine(-70,0, -70,70, 2, Color.Black));
            oglControl.AddEntity(new RichLine(-70,40, -90,40, 2, Color.Black));

            // The lines at y=20 and y=50 are 35∓15, matching the bottom and top of the circle in
            // the first view.
            oglControl.AddEntity(new RichLine(-70,20,0, -90,20,0, 2, 0xfff, Color.SteelBlue));
            oglControl.AddEntity(new RichLine(-70,50,0, -90,50,0, 2, 0xfff, Color.SteelBlue));
            oglControl.AddEntity(new RichLine(-65,35,0, -95,35,0, 1, 0xf60f, Color.Gray));

            // tolerance line
            oglControl.AddEntity(new Triangle(70,70,0, 71,75,0, 69,75,0, Color.Black));
            oglControl.AddEntity(new Standard.Line(70,70,0, 70,90,0, Color.Black));
            oglControl.labels.Add(new LeaderAndText(70,90,0, "Clear sharp edge", 0));
        }

        /// <summary>
        /// modeling platform unwrapped and flattened
        /// </summary>
        /// <param name="oglControl">openGLControl on which to draw</param>
        public static void SurfaceModeling(OpenGLControl oglControl)
        {
            oglControl.ShowLegend = false;
            oglControl.ShowControl = false;
            oglControl.BackFaceCulling = false;
            oglControl.EdgeWeight = 2;
            Color lineColor = Color.Gray;
            Surface.InitNurbs(4096);
            OpenGLControl.ChordalError = 0.1f;
            
            // Later uses halve n with integer division, so an odd n drops its remainder.
            int n = OpenGLControl.NumberOfSegments(20);
            int d = OpenGLControl.NumberOfSegments(14);
            int m = OpenGLControl.NumberOfSegments(4);


            // section 1 - vertical plane
            Nurbs.Line l1 = new Nurbs.Line(-20, -20, 50, -20, lineColor);
            // Measured from the line start (-20,-20), the trim arc centre (20,20) lands at the
            // origin, the axis that section 2 revolves about. The hole at (50,20) lands at (30,0),
            // the axis of the section 6 cylinders, and its radius of 4 matches the inner cylinder.
            Surface surf1 = l1.Extrude(0, 40, 0);
            TrimCurve ttr1 = new TrimCurve(4);  // outer trimming curve
            // The loop runs (20,0)→(70,0)→(70,40)→(20,40), then the arc goes from 90° to 270° back
            // to (20,0) with a radius of 20.
            ttr1.Add(new TrimLine(20, 0, 70, 0));  // line 1
            ttr1.Add(new TrimLine(70, 0, 70, 40, 2));     // line 2
            ttr1.Add(new TrimLine(70, 40, 20, 40));    // line 3
            ttr1.Add(new TrimArc(20, 20, 20, 90, 180, n/2)); // arc
            surf1.AddTrimmingCurve(ttr1);
            surf1.AddCircularHole(50, 20, 4, d);
            oglControl.AddEntity(surf1);

            // section 2 - horizontal plane
            Curve[] con2 = new Curve[2];
            // The two walls have radii of 20 and 16 and heights of z 0..30 and 30..50. A -180 turn
            // about the z axis through the origin makes half cylinders.
            con2[0] = new Nurbs.Line(0, -20, 0, 0, -20, 30, Color.Yellow);
            con2[1] = new Nurbs.Line(0, -16, 30, 0, -16, 50, Color.LawnGreen);
            foreach (Curve p in con2)
            {
                oglControl.AddEntity(p.Revolve(new float[] { 0, 0, 0 }, new float[] { 0, 0, 1 }, -180, n / 2));
            }

            // section 3 - rear inclined plane
            l1 = new Nurbs.Line(-20, -20, 30, 50, -20, 30, Color.DarkViolet);
            Surface s1 = l1.Extrude(0, 40, 0);
            // ttr1 is reused at z=30. ttr2 encloses the strip between radius 16 and x=30 but runs
            // round it in the opposite direction to ttr1.
            s1.AddTrimmingCurve(ttr1);
            TrimCurve ttr2 = new TrimCurve(4);  // outer trimming curve
            // The arc starts at 270°, at (20,4), and sweeps -180 to 90°, at (20,36), where the
            // lines then take the loop right and back down.
            ttr2.Add(new TrimArc(20, 20, 16, 270, -180, n/2)); // arc
            ttr2.Add(new TrimLine(20, 36, 30, 36));  // line 1
            ttr2.Add(new TrimLine(30, 36, 30, 4, 4));     // line 2
            ttr2.Add(new TrimLine(30, 4, 20, 4));    // line 3
            s1.AddTrimmingCurve(ttr2);
            // The hole radius of 14 matches the outer cylinder of section 6.
            s1.AddCircularHole(50, 20, 14, d);
            oglControl.AddEntity(s1);


            // section 4 - cover of inclined plane
            l1 = new Nurbs.Line(0, -20, 50, -20, Color.Yellow);
            // The flat walls at y=-20 and, after the 40 shift, at y=20 rise 30 to meet the
            // radius-20 half cylinder. The end wall at x=50 closes them.
            Surface sx = l1.Extrude(0, 0, 30);
            oglControl.AddEntity(sx);
            Surface sy = (Surface)sx.Duplicate();
            sy.ApplyTransform(new Transformation(0, 0, 0, 0, 40, 0));
            oglControl.AddEntity(sy);
            l1 = new Nurbs.Line(50, -20, 50, 20, lineColor);
            oglControl.AddEntity(l1.Extrude(0, 0, 30));

            l1 = new Nurbs.Line(0, -16, 30, 10, -16, 30, Color.LawnGreen);
            // These walls at y=-16 and y=16 (a shift of 32) span z 30..50, matching the radius-16
            // half cylinder.
            Surface sz = l1.Extrude(0, 0, 20);
            oglControl.AddEntity(sz);
            Surface su = (Surface)sz.Duplicate();
            su.ApplyTransform(new Transformation(0, 0, 0, 0, 32, 0));
            oglControl.AddEntity(su);
            l1 = new Nurbs.Line(10, -16, 30, 10, 16, 30, lineColor);
            oglControl.AddEntity(l1.Extrude(0, 0, 20));

            // section 5 - second inclined plane
            l1 = new Nurbs.Line(-20, -20, 50, 10, -20, 50, lineColor);
            // This plane sits at z=50 and is 30 long. ttr3 covers the same region as ttr2 but in
            // the opposite direction.
            Surface sw = l1.Extrude(0, 40, 0);
            TrimCurve ttr3 = new TrimCurve(4);  // outer trimming curve
            ttr3.Add(new TrimLine(20, 4, 30, 4));     // line 1
            ttr3.Add(new TrimLine(30, 4, 30, 36));     // line 2
            ttr3.Add(new TrimLine(30, 36, 20, 36));    // line 3
            ttr3.Add(new TrimArc(20, 20, 16, 90, 180, n / 2)); // arc
            sw.AddTrimmingCurve(ttr3);
            oglControl.AddEntity(sw);


            // section 6 - cylinders
            Curve[] curv2 = new Curve[2];
            // About the axis through (30,0), the cylinders have radius 4 from z=0 to z=28 and
            // radius 14 from z=28 to z=30.
            curv2[0] = new Nurbs.Line(34, 0, 0, 34, 0, 28, lineColor);
            curv2[1] = new Nurbs.Line(44, 0, 28, 44, 0, 30, lineColor);
            foreach (Curve pr in curv2)
            {
                oglControl.AddEntity(pr.Revolve(new float[] { 30, 0, 0 }, new float[] { 0, 0, 1 }, 360, d));
            }

            // section 7 - cylinder trimming
            l1 = new Nurbs.Line(10, -20, 28, 50, -20, 28, lineColor);
            // The plane at z=28 is cut to a ring between radius 14, the trim circle, and radius 4,
            // the hole. Both are centred at world (30,0) once the line start (10,-20) is added.
            Surface st = l1.Extrude(0, 40, 0);
            TrimCurve tt1 = new TrimCurve(1);
            tt1.Add(new TrimArc(20, 20, 14, 0, 360, d)); // arc
            st.AddTrimmingCurve(tt1);
            st.AddCircularHole(20, 20, 4, d);
            oglControl.AddEntity(st);
        }

        /// <summary>
        /// pipe intersection
        /// </summary>
        /// <param name="oglControl">openGLControl on which to draw</param>
        public static void TubeIntersection(OpenGLControl oglControl)
        {
            oglControl.ShowLegend = false;
            oglControl.ShowProgress = false;
            oglControl.BackFaceCulling = false;
            oglControl.EdgeWeight = 2;
            Surface.InitNurbs(4096);

            // generate surface
            Nurbs.Arc l1 = new Nurbs.Arc(new float[] {0, -100, 0}, new float[] {1, 0, 0}, new float[] {0, 0, 1}, 50, 0, 90, Color.Red);
            // The arc of radius 50 about (0,-100,0) runs from (50,-100,0) to (0,-100,50). Extruded
            // 100 in y, it gives a quarter cylinder from y=-100 to y=0.
            Surface s1 = l1.Extrude(0, 100, 0);
            s1.SetSubdivisions(20, 20);

            float[] probe = {5, -5, 100}; // probe
            oglControl.AddEntity(new Standard.Point(probe[0], probe[1], probe[2], Color.White));

            // u and v start the search at 0.98 and receive the result through ref. The black point
            // is added only when ProjectOn returns true.
            float u = 0.98f, v = 0.98f;
            if (s1.ProjectOn(probe, ref u, ref v, 100))
            {
                float[] p1 = s1.SurfacePoint(u, v);
                oglControl.AddEntity(new Standard.Point(p1[0], p1[1], p1[2], Color.Black));
            }
            oglControl.AddEntity(s1);

            // The arc of radius 40 about (100,0,0) runs from (100,-40,0) to (100,0,40). Extruded
            // -100 in x, it gives a quarter cylinder that reaches x=0, where it meets s1.
            l1 = new Nurbs.Arc(new float[] { 100, 0, 0 }, new float[] { 0, -1, 0 }, new float[] { 0, 0, 1 }, 40, 0, 90, Color.LawnGreen);
            Surface s2 = l1.Extrude(-100, 0, 0);
            s2.SetSubdivisions(20, 20);
            oglControl.AddEntity(s2);
        }

        /// <summary>
        /// holes, joints
        /// </summary>
        /// <param name="oglControl">openGLControl on which to draw</param>
        public static void BarsAndJoints(OpenGLControl oglControl)
        {
            oglControl.ShowLegend = false;
            oglControl.ShowProgress = false;
            // Every bar endpoint below coincides with one of the eight joints.
            oglControl.AddEntity(new Joint(-40,-20,0, Color.Red));
            oglControl.AddEntity(new Joint(-40,20,0, Color.Red));
            oglControl.AddEntity(new Joint(40,-20,0, Color.Red));
            oglControl.AddEntity(new Joint(40,20,0, Color.Red));

            oglControl.AddEntity(new Bar(-40,-20,0, 40,-20,0, Color.Blue));
            oglControl.AddEntity(new Bar(-40,20,0, 40,20,0, Color.Blue));
            oglControl.AddEntity(new Joint(40,0,40, Color.Red));
            oglControl.AddEntity(new Joint(-40,0,40, Color.Red));
            oglControl.AddEntity(new Bar(-40,0,40, 40,0,40, Color.Blue));
            oglControl.AddEntity(new Bar(-40,-20,0, -40,20,0, Color.Blue));
            oglControl.AddEntity(new Bar(-40,-20,0, -40,0,40, Color.Blue));
            oglControl.AddEntity(new Bar(-40,20,0, -40,0,40, Color.Blue));
            oglControl.AddEntity(new Bar(40,-20,0, 40,20,0, Color.Blue));
            oglControl.AddEntity(new Bar(40,-20,0, 40,0,40, Color.Blue));
            oglControl.AddEntity(new Bar(40,20,0, 40,0,40, Color.Blue));
            oglControl.AddEntity(new Bar(-40,-20,0, 40,20,0, Color.Blue));

            oglControl.AddEntity(new Bar(40,-20,0, 120,-20,0, Color.Blue));
            oglControl.AddEntity(new Bar(40,20,0, 120,20,0, Color.Blue));
            oglControl.AddEntity(new Bar(40,0,40, 120,20,0, Color.Blue));
            oglControl.AddEntity(new Bar(40,0,40, 120,-20,0, Color.Blue));
            oglControl.AddEntity(new Bar(120,20,0, 120,-20,0, Color.Blue));
            oglControl.AddEntity(new Bar(40,20,0, 120,-20,0, Color.Blue));

            oglControl.AddEntity(new Joint(120, -20, 0, Color.Red));
            oglControl.AddEntity(new Joint(120, 20, 0, Color.Red));
        }

        /// <summary>
        /// crank mechanism
        /// </summary>
        /// <param name="oglControl">openGLControl on which to draw</param>
        public static void Animation(OpenGLControl oglControl)
        {
            oglControl.ShowLegend = false;
            oglControl.ShowProgress = false;
            // The dashed reference line lies on the x axis from -220 to 80; the three entities
            // after it are constructed without arguments.
            oglControl.AddEntity(new RichLine(-220, 0, 0, 80, 0, 0, 1, 0xf60f, Color.LightGray));
            oglControl.AddEntity(new CrancShaft());
            oglControl.AddEntity(new ConnectingRod());
            oglControl.AddEntity(new PistonAxis());
        }
    }
}
