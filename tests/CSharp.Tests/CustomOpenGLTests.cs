/*
 * Runs the drawing code against a real window. Each test imports the SQL test model into a fresh
 * SQLite file and opens a 400 by 300 form holding a Viewer whose rendering context is made
 * current. Draw or CompositeForm.DrawForm then fills the viewer's entity lists, and the test
 * checks their counts, order, types and colours. It then renders an iso view and reads the back
 * buffer to check that enough non-white pixels came out. One test finds a yellow beam pixel in
 * that readback and clicks it to check picking. Render only works inside WithViewer's callback,
 * since its GL calls go to the context made current there.
 */
using System;
using System.Collections;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using Mono.Data.Sqlite;
using ModelDB;
using CustomOpenGL;
using OpenGL;
using Xunit;

namespace CSharp.Tests
{
    public class CustomOpenGLTests
    {
        // The control the main window hosts, clicked as a user does.
        class Viewer : OpenGLControlProfessional
        {
            /// <summary>
            /// Calls the protected mouse handlers directly, down then up at one point, so a pick
            /// runs without a real mouse event; x and y count from the window's top-left corner.
            /// </summary>
            public void Click(int x, int y)
            {
                OnMouseDown(new MouseEventArgs(MouseButtons.Left, 1, x, y, 0));
                OnMouseUp(new MouseEventArgs(MouseButtons.Left, 1, x, y, 0));
            }
        }

        // The test model (tests/data/testmodel.sql) imported as the program does: the counting pass, then the reading pass.
        static Model Import()
        {
            // Each call gets a new file name, so no two tests share a database.
            string db = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") + ".mdb");
            using (SqliteConnection cn = new SqliteConnection("Data Source=" + db + ";Version=3"))
            {
                cn.Open();
                string sql = File.ReadAllText(Path.Combine(Path.GetDirectoryName(typeof(CustomOpenGLTests).Assembly.Location), "data", "testmodel.sql"));
                using (SqliteCommand cmd = new SqliteCommand(sql, cn)) cmd.ExecuteNonQuery();
            }
            Model m = new Model();
            System.Globalization.CultureInfo language = null;
            m.Read(db, true, ref language);
            // dbCount is zeroed between the two Read calls; the reading pass must not start from
            // the value the counting pass left.
            m.dbCount = 0;
            m.Read(db, false, ref language);
            return m;
        }

        static LinearMember Member(Model m, string story, string label)
        {
            // First throws when no member matches both story and label, so a changed test model
            // fails the test at this point.
            return m.LinearMemberList.Cast<LinearMember>().First(lm => lm.Story.Name == story && lm.Label == label);
        }

        static void WithViewer(Action<Viewer> test)
        {
            using (Form form = new Form())
            {
                form.ClientSize = new Size(400, 300);
                Viewer viewer = new Viewer { Dock = DockStyle.Fill, BackgroundMode = OpenGLControl.backgroundType.None, ShowUcsIcon = false };
                form.Controls.Add(viewer);
                form.Show();
                // Processes the pending window messages, so the shown form is laid out and the
                // control's window exists before its context is made current.
                Application.DoEvents();
                // GL calls made by the test and by Render go to the current context; without this
                // call they would not reach this viewer.
                viewer.MakeRenderingContextCurrent();
                test(viewer);
            }
        }

        // Fits the model in an iso view, draws it and reads the pixels back (RGB, rows from the bottom).
        static byte[] Render(Viewer viewer)
        {
            viewer.UpdateModelSize();
            viewer.IsoView();
            viewer.DrawScene(1, false);
            byte[] rgb = new byte[viewer.Width * viewer.Height * 3];
            // The back buffer is read, so the image is checked without a swap.
            gl.ReadBuffer(gl.BACK);
            // Alignment 1 keeps rows unpadded to match the w * h * 3 array: at a width of 401 a
            // row is 1203 bytes, which the default alignment of 4 would pad to 1204 and overrun
            // the array.
            gl.PixelStorei(gl.PACK_ALIGNMENT, 1);
            gl.ReadPixels(0, 0, viewer.Width, viewer.Height, gl.RGB, gl.UNSIGNED_BYTE, rgb);
            return rgb;
        }

        static int Drawn(byte[] rgb)
        {
            // Counts pixels that are not pure white: (255, 255, 250) sums to 760, below 765, and
            // counts; (255, 255, 255) does not.
            return Enumerable.Range(0, rgb.Length / 3).Count(i => rgb[3 * i] + rgb[3 * i + 1] + rgb[3 * i + 2] < 3 * 255);
        }

        [Fact]
        public void Draw3DAddsTheWholeModelInItsColoursAndRendersIt()
        {
            Model m = Import();
            LinearMember failed = Member(m, "STORY1", "B12");
            failed.CompositeBeam.Beam.HasFailed = true;
            WithViewer(viewer =>
            {
                Draw.Draw3D(viewer, m);
                int nodes = m.Nodes.Count, members = m.LinearMemberList.Count;
                Assert.Equal(new[] { nodes, members, 5 }, new[] { viewer.entities.OfType<Joint>().Count(), viewer.entities.OfType<Bar>().Count(), viewer.entities.OfType<Quad>().Count() });
                Assert.Equal(nodes + members + 5, viewer.entities.Count);
                // Joints come first in entities, then one bar per member in LinearMemberList
                // order, then the quads; so a member's bar sits at nodes plus its list index.
                Func<string, string, Color> colour = (story, label) => ((Bar)viewer.entities[nodes + m.LinearMemberList.IndexOf(Member(m, story, label))]).Color;
                Assert.Equal(new[] { Color.MediumSeaGreen, Color.Red, Color.Yellow, Color.Yellow },
                    new[] { colour("STORY2", "C1"), colour("STORY1", "B12"), colour("STORY2", "B12"), colour("STORY1", "D1") });
                // the wall W1 and a floor
                Assert.Equal(new[] { Color.Brown, Color.Gray }, new[] { ((Quad)viewer.entities[nodes + members + 2]).Color, ((Quad)viewer.entities[nodes + members + 3]).Color });
                // four fixed and two pinned bases, each restrained about X and about Y
                Assert.Equal(12, viewer.entitiesBases.Count);
                // At least 3000 of the 120000 pixels of the 400 by 300 client area must be
                // non-white.
                Assert.InRange(Drawn(Render(viewer)), 3000, 400 * 300);
                // D duplicates the selection: a copied joint is still a sphere of its radius
                Joint joint = viewer.entities.OfType<Joint>().First();
                joint.Selected = true;
                viewer.DuplicateSelected();
                // The copy is appended, so it is the last entity.
                Assert.Equal(joint.Radius, Assert.IsType<Joint>(viewer.entities[viewer.entities.Count - 1]).Radius);
            });
        }

        [Fact]
        public void DrawStoryAndDrawElevDrawTheirPlaneAndKeepAPlaceForEveryObject()
        {
            Model m = Import();
            int all = m.Nodes.Count + m.LinearMemberList.Count + m.AreaElementList.Count;
            WithViewer(viewer =>
            {
                // story 1 of the reversed list is STORY1 (z = 3.5): its 13 beams with their section
                // names, its 2 floors, and the 12 columns that end or start there cut as I sections
                Draw.DrawStory(viewer, 1, m);
                // One entity per node, member and area element, including those off this story, so
                // entity indices still follow the model's lists.
                Assert.Equal(all, viewer.entities.Count);
                Assert.Equal(13, viewer.entities.OfType<Bar>().Count(b => b.Color == Color.Yellow));
                Assert.Equal(13, viewer.labels.Count);
                Assert.Equal(2, viewer.entities.OfType<Quad>().Count(q => q.Color == Color.Gray));
                Assert.Equal(12, viewer.entitiesSection.Count);
                // The section shape is read from Vertices[1, 8] of each section entity, as a
                // float.
                Assert.All(viewer.entitiesSection.Cast<openglFramework.Standard.Entity>(), s => Assert.Equal((float)Section.SectionShape.I_Section, s.Vertices[1, 8]));
                Assert.InRange(Drawn(Render(viewer)), 1000, 400 * 300);
            });
            // elevation 1 runs along x = 0; the line x = 12 holds the wall
            m.DevelopedElevations.Add(new DevelopedElevation(new object[,] { { 1, 12.0, 0.0 }, { 2, 12.0, 8.0 } }));
            foreach (int elev in new[] { 1, 2 })
                WithViewer(viewer =>
                {
                    Draw.DrawElev(viewer, elev, m);
                    Assert.Equal(all, viewer.entities.Count);
                    // Only joints with a positive radius and bars that are not black are taken as
                    // drawn in this elevation; the other entities hold the places kept for the
                    // rest of the model.
                    Joint[] joints = viewer.entities.OfType<Joint>().Where(j => j.Radius > 0).ToArray();
                    Bar[] bars = viewer.entities.OfType<Bar>().Where(b => b.Color != Color.Black).ToArray();
                    Assert.Equal(new[] { 6, 4, 2 }, new[] { joints.Length, bars.Count(b => b.Color == Color.MediumSeaGreen), bars.Count(b => b.Color == Color.Yellow) });
                    // an x-line elevation is drawn in the xz plane: every member ends on its joints
                    foreach (Bar b in bars)
                        for (int end = 0; end < 2; end++)
                            Assert.Contains(joints, j => j.Vertex1.SequenceEqual(new[] { b.Vertices[end, 0], b.Vertices[end, 1], b.Vertices[end, 2] }));
                    Assert.Equal(elev == 2 ? 1 : 0, viewer.entities.OfType<Quad>().Count(q => q.Color == Color.Brown));
                    Assert.InRange(Drawn(Render(viewer)), 500, 400 * 300);
                });
        }

        [Fact]
        public void APickOnADrawnMemberSelectsIt()
        {
            Model m = Import();
            WithViewer(viewer =>
            {
                viewer.ShadingMode = OpenGLControl.shadingType.Wireframe;
                Draw.Draw3D(viewer, m);
                byte[] rgb = Render(viewer);
                int w = viewer.Width, h = viewer.Height;
                // Rows start at the bottom, so pixel (x, y) begins at byte 3 * (y * w + x): with w
                // = 400, (10, 2) begins at byte 2430.
                Func<int, int, bool> yellow = (x, y) => rgb[3 * (y * w + x)] == 255 && rgb[3 * (y * w + x) + 1] == 255 && rgb[3 * (y * w + x) + 2] == 0;
                Func<int, int, bool> white = (x, y) => rgb[3 * (y * w + x)] + rgb[3 * (y * w + x) + 1] + rgb[3 * (y * w + x) + 2] == 3 * 255;
                // a pixel of a beam with nothing else drawn near it
                int at = Enumerable.Range(0, w * h).First(i => i % w > 6 && i % w < w - 6 && i / w > 6 && i / w < h - 6 && yellow(i % w, i / w) &&
                    Enumerable.Range(-6, 13).All(dx => Enumerable.Range(-6, 13).All(dy => yellow(i % w + dx, i / w + dy) || white(i % w + dx, i / w + dy))));
                object[] raised = null;
                // raised stays null if no selection event fires, and the test then fails at
                // Assert.Single.
                viewer.OpenGLSelectionHandler += list => raised = list;
                viewer.SelectByPickButtonDown = true;
                // Window y counts from the top while GL rows count from the bottom, so the row is
                // turned round: at h = 300, row 100 is clicked at y = 200.
                viewer.Click(at % w, h - at / w);
                Bar picked = Assert.IsType<Bar>(Assert.Single(raised));
                Assert.Equal(Color.Yellow, picked.Color);
                Assert.True(picked.Selected);
            });
        }

        [Fact]
        public void JetCompositeDrawsTheDesignedBeamWithItsStudsStationByStation()
        {
            Model m = Import();
            ZalneLix.Beam beam = Member(m, "STORY1", "B12").CompositeBeam.Beam;
            beam.SetData("B12/STORY1", new ArrayList { "COMB1" }, 3);
            beam.StationLengths = new double[] { 300, 500 };
            beam.Moments[0, 1] = 13500;
            beam.ShearForces[0, 0] = 90;
            beam.ShearForces[0, 2] = -90;
            beam.beff = new double[] { 150, 150, 150 };
            beam.DeadLoad = 0.1;
            beam.LiveLoad = 0.15;
            // CheckBeam runs on the values set above; the stud rows and columns read below are
            // taken after it.
            beam.CheckBeam();
            WithViewer(viewer =>
            {
                CompositeForm.DrawForm.JetComposite(viewer, beam);
                // Studs are listed station by station, so the first station's rows times columns
                // is the index of the second station's first stud.
                int first = beam.StudRows[0] * beam.StudColumns[0];
                SectionComposite[] studs = viewer.entities.OfType<SectionComposite>().ToArray();
                Assert.Equal(16, viewer.entities.OfType<QuadComposite>().Count());
                Assert.Equal(first + beam.StudRows[1] * beam.StudColumns[1], studs.Length);
                // the first stud of the second station stands one stud space past the end of the first station
                Assert.Equal(beam.StartingLoc + 300 + 500.0 / (beam.StudColumns[1] + 1) - beam.L / 2, studs[first].Vertices[0, 0], 3);
                Assert.InRange(Drawn(Render(viewer)), 1000, 400 * 300);
            });
        }
    }
}
