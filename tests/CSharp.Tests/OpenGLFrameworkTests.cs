/*
 * Checks the framework's DXF and IGES exchange, NURBS curve and surface maths, a smooth mesh's
 * measures and a rendered demo scene. DXF entities are written to text and read back through the
 * reader that matches each entity name. IGES entities build their directory and parameter records
 * in two passes. Viewer tests go through WithViewer, which shows a form, makes its context
 * current, runs the fill callback, then refines, compiles and frames the model before the test
 * callback runs. Steps that parse or format numbers switch to the Greek culture and restore the
 * previous one in a finally block.
 */
using System;
using System.Collections;
using System.Drawing;
using System.Globalization;
using System.IO;
using System.Windows.Forms;
using openglFramework;
using openglFramework.Geometry;
using openglFramework.Standard;
using OpenGL;
using Xunit;

namespace CSharp.Tests
{
    public class OpenGLFrameworkTests
    {
        // A shown viewer whose context is current; entities added by fill are refined, listed and framed.
        static void WithViewer(Action<OpenGLControlStandard> fill, Action<OpenGLControlStandard> test)
        {
            // Disposing the form ends the viewer, so every check on it has to run inside the test
            // callback.
            using (Form form = new Form())
            {
                form.ClientSize = new Size(400, 300);
                OpenGLControlStandard viewer = new OpenGLControlStandard { Dock = DockStyle.Fill, BackgroundMode = OpenGLControl.backgroundType.None };
                form.Controls.Add(viewer);
                form.Show();
                // Pumping messages lets the shown control create its window before its rendering
                // context is made current.
                Application.DoEvents();
                // The fill callback and the update calls below issue GL calls, so the context has
                // to be current before any of them.
                viewer.MakeRenderingContextCurrent();
                fill(viewer);
                viewer.LoadTextures();
                viewer.UpdateRefinement();
                viewer.UpdateDisplayLists();
                // The model size is updated before IsoView, because the view is framed on that
                // size.
                viewer.UpdateModelSize();
                viewer.IsoView();
                test(viewer);
            }
        }

        static float[] Box(Entity en)
        {
            // The first three slots start at float.MaxValue and the last three at float.MinValue,
            // so only the entity's own extent can replace them.
            float[] b = { float.MaxValue, float.MaxValue, float.MaxValue, float.MinValue, float.MinValue, float.MinValue };
            en.BoundingBox(ref b[0], ref b[1], ref b[2], ref b[3], ref b[4], ref b[5]);
            return b;
        }

        static void Near(float[] expected, float[] actual, float tolerance)
        {
            // The lengths are compared first so that the loop never indexes past the end of
            // actual.
            Assert.Equal(expected.Length, actual.Length);
            for (int i = 0; i < expected.Length; i++)
                Assert.InRange(actual[i], expected[i] - tolerance, expected[i] + tolerance);
        }

        [Fact]
        public void DxfEntitiesWrittenAreReadBack()
        {
            Transformation tilted = new Transformation(30, 0, 60, 5, 0, 0);
            EntityProfessional[] written = {
                new openglFramework.Standard.Line(1, 2, 3, 4, 5, 6, Color.Red),
                new Triangle(0, 0, 0, 10, 0, 0, 0, 10, 5, Color.Yellow),
                new Arc(1, 2, 3, 5, 20, 110, tilted, Color.Blue),
                new openglFramework.Standard.Circle(1, 2, 3, 4, tilted, Color.Blue) };
            // The polyline is written after the array, so it is the fifth entity read back.
            Polyline polyline = new Polyline(3, Color.Lime);
            polyline.AddVertex(new float[] { 0, 0, 0 });
            polyline.AddVertex(new float[] { 1, 2, 3 });
            polyline.AddVertex(new float[] { 4, 0, 1 });

            Dxf dxf = new Dxf("0");
            StringWriter tw = new StringWriter();
            // The header and footer bracket the entity records, and the footer supplies the ENDSEC
            // that ends the read loop below.
            dxf.WriteHeader(tw);
            foreach (EntityProfessional en in written)
                en.WriteDXF(dxf, tw);
            polyline.WriteDXF(dxf, tw);
            dxf.WriteFooter(tw);

            // Each reader stops at the "0" that precedes the next entity's name.
            StringReader tr = new StringReader(tw.ToString());
            ArrayList read = new ArrayList();
            // The first five lines are skipped so that the next ReadLine returns the first
            // entity's name.
            for (int i = 0; i < 5; i++) tr.ReadLine();
            // A name with no case is passed over, and the loop goes on to the next line.
            for (string name = tr.ReadLine(); name != "ENDSEC"; name = tr.ReadLine())
                switch (name)
                {
                    case "LINE": dxf.ReadLINE(tr, read); break;
                    case "3DFACE": dxf.Read3DFACE(tr, read); break;
                    case "ARC": dxf.ReadARC(tr, read); break;
                    case "CIRCLE": dxf.ReadCIRCLE(tr, read); break;
                    case "POLYLINE": dxf.ReadPOLYLINE(tr, read); break;
                }

            // One entity is read for each one written, in the order they were written.
            Assert.Equal(new[] { typeof(openglFramework.Standard.Line), typeof(Triangle), typeof(Arc), typeof(openglFramework.Standard.Circle), typeof(Polyline) },
                Array.ConvertAll(read.ToArray(), o => o.GetType()));
            // The line and the triangle keep their vertices exactly, while the arc and the circle
            // below are only compared by bounding box within 0.05.
            Assert.Equal(written[0].Vertices, ((Entity)read[0]).Vertices);
            Assert.Equal(written[1].Vertices, ((Entity)read[1]).Vertices);
            // the arc and circle are drawn from the entity coordinate system of their normal
            Near(Box(written[2]), Box((Entity)read[2]), 0.05f);
            Near(Box(written[3]), Box((Entity)read[3]), 0.05f);
            Assert.Equal(polyline.Vertices, ((Entity)read[4]).Vertices);
            Assert.Equal(Color.Yellow.ToArgb(), ((Entity)read[1]).Color.ToArgb());
            // slot 13 is the tint at 11, (255, 127, 127), scaled by 0.8
            Assert.Equal(Color.FromArgb(204, 101, 101).ToArgb(), dxf.GetStandardColor(13).ToArgb());
            // A negative colour index gives the same colour as its positive.
            Assert.Equal(dxf.GetStandardColor(13), dxf.GetStandardColor(-13));

            // under the Greek culture, whose decimal separator is a comma: a line as other programs
            // write it, by layer (256), is read with its point, and written with one
            CultureInfo culture = CultureInfo.CurrentCulture;
            CultureInfo.CurrentCulture = new CultureInfo("el-GR");
            try
            {
                read.Clear();
                // The DXF group codes are 62 for the colour (256, by layer), 10/20/30 for the
                // start and 11/21/31 for the end, and the record ends with the "0" separator.
                dxf.ReadLINE(new StringReader(" 62\n256\n 10\n0.5\n 20\n0\n 30\n0\n 11\n1\n 21\n1\n 31\n1\n  0\n"), read);
                Assert.Equal(new openglFramework.Standard.Line(0.5f, 0, 0, 1, 1, 1, Color.White).Vertices, ((Entity)read[0]).Vertices);
                // A by-layer colour of 256 is read as standard colour 7.
                Assert.Equal(dxf.GetStandardColor(7), ((Entity)read[0]).Color);
                tw = new StringWriter();
                dxf.WriteLINE(0.5f, 0, 0, 1, 1, 1, Color.Red, tw);
                // Even under a comma culture, the number is written with a point.
                Assert.Contains("0.5", tw.ToString());
            }
            finally { CultureInfo.CurrentCulture = culture; }
        }

        // Entities, their D and P sections written as a file writer would.
        static string[] Iges(ArrayList igesEntities, out string directory)
        {
            // Parameter and directory sequence numbers both start at 1.
            int p = 1, d = 1;
            foreach (openglFramework.Iges.Entity e in igesEntities)
            {
                e.BuildParameterString();
                // The first pass advances p by each entity's parameter line count, so every entity
                // knows its parameter span before any directory entry is written.
                e.CalculateParameterLineCount(ref p);
            }
            StringWriter dw = new StringWriter(), pw = new StringWriter();
            // p is reset so that the second pass writes parameter lines with the same numbering
            // the first pass counted.
            p = 1;
            foreach (openglFramework.Iges.Entity e in igesEntities)
            {
                // Each entity writes its directory entry and its parameter lines together, so d
                // and p advance in step.
                e.WriteDataEntry(dw, ref d);
                e.WriteParameterData(pw, ref p);
            }
            directory = dw.ToString();
            // the parameters without the back pointer and sequence columns
            return Array.ConvertAll(pw.ToString().TrimEnd().Split('\n'), l => l.Substring(0, 64).TrimEnd());
        }

        [Fact]
        public void IgesEntitiesGiveTheirRecords()
        {
            ArrayList iges = new ArrayList();
            int index = 1;
            // The quad adds two lines, two colours and a ruled surface, and the line adds a colour
            // and a line, as the expected parameter records list them.
            new Quad(0, 0, 0, 2, 0, 0, 2, 1, 0, 0, 1, 0, Color.Red).AddIgesEntities(iges, ref index);
            new openglFramework.Standard.Line(0, 0, 0, 0, 0, 3, Color.Blue).AddIgesEntities(iges, ref index);
            string directory;
            string[] parameters = Iges(iges, out directory);
            Assert.Equal(new[] {
                "110,0.,0.,0.,2.,0.,0.;", "110,0.,1.,0.,2.,1.,0.;", "314,100.,0.,0.;", "118,1,3,0,0;",
                "314,0.,0.,100.;", "110,0.,0.,0.,0.,0.,3.;" }, parameters);
            string[] d = directory.TrimEnd().Split('\n');
            Assert.Equal(12, d.Length);
            // the ruled surface (D7) and the blue line (D11) point to their colour entries
            Assert.Equal("     118       4       0       0       0       0       0       000000000D      7", d[6]);
            // In IGES the colour number sits in columns 17 to 24 of an entry's second line, and a
            // negative value points to a colour entity's directory line. Here -5 points to the 314
            // at D5 and -9 to the 314 at D9.
            Assert.Equal(-5, int.Parse(d[7].Substring(16, 8)));
            Assert.Equal(-9, int.Parse(d[11].Substring(16, 8)));

            // a trimmed surface: the surface, a boundary for each loop, the bounded surface
            openglFramework.Nurbs.Surface.InitNurbs(4096);
            // Extruding the 10-long line along Y gives a flat 10 by 10 plate.
            openglFramework.Nurbs.Surface plate = new openglFramework.Nurbs.Line(0, 0, 10, 0, Color.Gray).Extrude(0, 10, 0);
            plate.AddCircularHole(5, 5, 2, 8);
            iges.Clear();
            index = 1;
            plate.AddIgesEntities(iges, ref index);
            parameters = Iges(iges, out directory);
            Assert.Equal(new[] { 128, 106, 106, 106, 106, 106, 106, 106, 106, 141, 106, 106, 141, 314, 143 },
                Array.ConvertAll(iges.ToArray(), e => int.Parse(directory.Split('\n')[2 * iges.IndexOf(e)].Substring(0, 8))));
            Assert.Contains("141,1,2,1,4,3,1,1,5,7,1,1,9,11,1,1,13,15,1,1,17;", parameters);
            // The bounded surface is traced this way: the surface is the first entity (D1), and
            // the two 141 boundaries, the 10th and 13th entities, sit at D19 and D25.
            Assert.Equal("143,1,1,2,19,25;", parameters[parameters.Length - 1]);
        }

        [Fact]
        public void InterpolatedCurvePassesThroughItsPointsAndAnExtrudedArcTessellates()
        {
            float[,] points = { { 0, 0, 0 }, { 30, 40, 0 }, { -10, 40, 5 }, { -40, 0, 0 }, { -40, -30, 0 }, { 0, -50, 10 } };
            openglFramework.Nurbs.Curve curve = new openglFramework.Nurbs.Curve(points, 4, Color.Blue);
            for (int i = 0; i < points.GetLength(0); i++)
            {
                float nearest = float.MaxValue;
                // 2001 samples are taken across the parameter range, so each point is matched
                // without knowing its own parameter.
                for (int k = 0; k <= 2000; k++)
                {
                    float[] c = curve.CurvePoint(k / 2000f);
                    nearest = Math.Min(nearest, Vector.Length(Vector.Subtract(new float[] { points[i, 0], points[i, 1], points[i, 2] }, new float[] { c[0], c[1], c[2] })));
                }
                Assert.InRange(nearest, 0, 0.1f);
            }
            // a point projected onto a curve of degree one
            float u = 0;
            float[] foot = new float[3];
            // The foot of (4, 3, 0) on the line along X is (4, 0, 0).
            new openglFramework.Nurbs.Line(0, 0, 0, 10, 0, 0, Color.Blue).ProjectOn(new float[] { 4, 3, 0 }, 0.5f, ref u, ref foot, 1e-4f, 1e-4f, 20);
            Near(new float[] { 4, 0, 0 }, foot, 1e-3f);
            // revolved, its six control points over degree 4, the surface starts on the curve
            openglFramework.Nurbs.Surface turned = curve.Revolve(new float[] { 100, 0, 0 }, new float[] { 0, 1, 0 }, 90, 8);
            for (int k = 0; k <= 20; k++)
            {
                float[] c = curve.CurvePoint(k / 20f), s = turned.SurfacePoint(0, k / 20f);
                Assert.InRange(Vector.Length(Vector.Subtract(new float[] { c[0], c[1], c[2] }, new float[] { s[0], s[1], s[2] })), 0, 1e-3f);
            }

            WithViewer(v => { }, viewer =>
            {
                // a quarter cylinder of radius 10 and length 20, 32 facets round
                openglFramework.Nurbs.Surface.InitNurbs(4096);
                openglFramework.Nurbs.Arc arc = new openglFramework.Nurbs.Arc(new float[] { 0, 0, 0 }, new float[] { 1, 0, 0 }, new float[] { 0, 0, 1 }, 10, 0, 90, Color.Gray);
                openglFramework.Nurbs.Surface shell = arc.Extrude(0, 20, 0);
                shell.SetSubdivisions(32, 1);
                shell.Tessellate();
                // Each of the 32 facets spans π/64 of the quarter turn, so its chord is 2 · 10 ·
                // sin(π/128) ≈ 0.4908. The facets' area is then 32 · 0.4908 · 20 ≈ 314.1.
                float chord = 20 * (float)Math.Sin(Math.PI / 128);
                Assert.InRange(shell.Area, 32 * chord * 20 - 0.05f, 32 * chord * 20 + 0.05f);
                // Each facet forms a triangle with the axis of area ½ · 10² · sin(π/64). Over 32
                // facets and a length of 20 this gives about 1570.2, and the absolute value leaves
                // its sign unchecked.
                Assert.InRange(Math.Abs(shell.Volume), 50 * 32 * (float)Math.Sin(Math.PI / 64) * 20 - 0.5f, 50 * 32 * (float)Math.Sin(Math.PI / 64) * 20 + 0.5f);
            });
        }

        [Fact]
        public void MeshSmoothMeasuresItsAreaAndVolume()
        {
            // A unit tetrahedron: three right faces of area 0.5 and a slanted equilateral face
            // with sides of √2.
            string[] obj = { "v 0 0 0", "v 1 0 0", "v 0 1 0", "v 0 0 1.0", "f 1 3 2", "f 1 2 4", "f 1 4 3", "f 2 3 4" };
            MeshSmooth mesh = new MeshSmooth();
            foreach (string line in obj)
                if (line.StartsWith("v")) mesh.IncreaseNumVertices(); else mesh.IncreaseNumTriangles();
            mesh.AllocateMemory();
            // read under the Greek culture, whose decimal separator is a comma
            CultureInfo culture = CultureInfo.CurrentCulture;
            CultureInfo.CurrentCulture = new CultureInfo("el-GR");
            try
            {
                foreach (string line in obj)
                    if (line.StartsWith("v")) mesh.ReadVertex(line); else mesh.ReadTriangle(line, 0, 0);
            }
            finally { CultureInfo.CurrentCulture = culture; }
            mesh.SetMaterial(new MeshSmoothMaterial { diffuse = new float[] { 1, 0.5f, 0 } });
            // read without normals, it duplicates before any are calculated
            Assert.Equal(4, ((MeshSmooth)mesh.Duplicate()).nVertices);

            WithViewer(viewer => viewer.AddEntity(mesh), viewer =>
            {
                // The expected area is 1.5 for the right faces plus √3/2 for the slanted one. The
                // volume is 1/6.
                Assert.InRange(mesh.Area, 1.5f + Math.Sqrt(3) / 2 - 1e-4, 1.5f + Math.Sqrt(3) / 2 + 1e-4);
                Assert.InRange(mesh.Volume, 1 / 6f - 1e-5, 1 / 6f + 1e-5);
                // averaged, one normal a vertex whatever the smoothing angle; rebuilt, the lists
                // are compiled again under the names they have
                uint next = gl.GenLists(1);
                mesh.NormalsAveraging = MeshSmooth.normalAveragingType.Averaged;
                mesh.SmoothingAngle = 30;
                // Averaged normals give one normal for each of the four vertices, whatever the
                // smoothing angle.
                Assert.Equal(4, mesh.nNormals);
                Assert.Equal(next + 1, gl.GenLists(1));
            });
        }

        [Fact]
        public void JetDemoFillsTheViewerAndRenders()
        {
            WithViewer(Draw.Jet, viewer =>
            {
                // Draw.Jet adds 31 entities to the viewer.
                Assert.Equal(31, viewer.entities.Count);
                int w = viewer.Width, h = viewer.Height, drawn = 0;
                viewer.DrawScene(1, false);
                byte[] rgb = new byte[w * h * 3];
                gl.ReadBuffer(gl.BACK);
                // With pack alignment 1, rows are packed at w × 3 bytes, so the buffer fits any
                // width.
                gl.PixelStorei(gl.PACK_ALIGNMENT, 1);
                gl.ReadPixels(0, 0, w, h, gl.RGB, gl.UNSIGNED_BYTE, rgb);
                for (int i = 0; i < w * h; i++)
                {
                    // Any pixel that is not pure white is counted as drawn.
                    if (rgb[3 * i] != 255 || rgb[3 * i + 1] != 255 || rgb[3 * i + 2] != 255) drawn++;
                }
                // At least a twentieth of the window has to be covered.
                Assert.InRange(drawn, w * h / 20, w * h);
            });
        }
    }
}
