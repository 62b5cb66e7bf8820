/*
 * Checks the viewer's framing, zoom, picking, panning and rotation by reading back rendered pixels
 * of two flat squares. Extent finds the pixel box of one exact colour. Centre turns that box into
 * mouse coordinates, and Viewer.Drag replays a left-button press, move and release at those
 * points. Each test sets a mode flag on the viewer before it drags.
 */
using System.Drawing;
using System.Windows.Forms;
using openglFramework;
using openglFramework.Standard;
using OpenGL;
using Xunit;
using Point = System.Drawing.Point;

namespace CSharp.Tests
{
    public class OpenGLTests
    {
        // A flat unlit square in the z = 0 plane.
        class Square : EntityStandard
        {
            public Square(float x, float y, float size, Color color) : base(color)
            {
                vertices = new float[,] { { x, y, 0 }, { x + size, y, 0 }, { x + size, y + size, 0 }, { x, y + size, 0 } };
                // vertices2D is sized to hold the same four vertices.
                vertices2D = new float[4, 2];
            }
            void Quad() { gl.Begin(gl.QUADS); for (int i = 0; i < 4; i++) gl.Vertex3f(vertices[i, 0], vertices[i, 1], vertices[i, 2]); gl.End(); }
            /// <summary>
            /// Lighting is turned off so the square is drawn in its exact colour, which Extent
            /// matches pixel for pixel.
            /// </summary>
            public override void Draw() { SetOpenGLColor(); gl.Disable(gl.LIGHTING); Quad(); }
            public override void DrawForSelection(Color c) { gl.Color3ub(c.R, c.G, c.B); Quad(); }
        }

        class Viewer : OpenGLControlStandard
        {
            /// <summary>
            /// When both points are the same, the drag is a plain click.
            /// </summary>
            public void Drag(int x1, int y1, int x2, int y2)
            {
                OnMouseDown(new MouseEventArgs(MouseButtons.Left, 1, x1, y1, 0));
                OnMouseMove(new MouseEventArgs(MouseButtons.Left, 0, x2, y2, 0));
                OnMouseUp(new MouseEventArgs(MouseButtons.Left, 1, x2, y2, 0));
            }
        }

        /// <summary>
        /// Pure primaries keep an exact pixel match possible.
        /// </summary>
        static readonly Color Red = Color.FromArgb(255, 0, 0), Blue = Color.FromArgb(0, 0, 255);

        static void WithViewer(System.Action<Viewer, Square, Square> test)
        {
            using (Form form = new Form())
            {
                form.ClientSize = new Size(400, 300);
                // Hiding the UCS icon keeps its pixels out of the colour search.
                Viewer viewer = new Viewer { Dock = DockStyle.Fill, BackgroundMode = OpenGLControl.backgroundType.None, ShowUcsIcon = false };
                form.Controls.Add(viewer);
                form.Show();
                Application.DoEvents();
                // The squares span x 0 to 10 and 20 to 30, so the model is 30 wide and 10 high.
                Square red = new Square(0, 0, 10, Red), blue = new Square(20, 0, 10, Blue);
                viewer.AddEntity(red);
                viewer.AddEntity(blue);
                viewer.UpdateModelSize();
                viewer.MakeRenderingContextCurrent();
                viewer.TopView();
                test(viewer, red, blue);
            }
        }

        // The window-pixel box (GL rows, from the bottom) of the pixels of one colour in the drawn scene.
        static Rectangle Extent(Viewer viewer, Color color)
        {
            int w = viewer.Width, h = viewer.Height;
            viewer.MakeRenderingContextCurrent();
            viewer.DrawScene(1, false);
            byte[] rgb = new byte[w * h * 3];
            gl.ReadBuffer(gl.BACK);
            gl.PixelStorei(gl.PACK_ALIGNMENT, 1);
            gl.ReadPixels(0, 0, w, h, gl.RGB, gl.UNSIGNED_BYTE, rgb);
            // If no pixel matches, x2 stays at -1 and the result is Rectangle.Empty.
            int x1 = w, y1 = h, x2 = -1, y2 = -1;
            for (int i = 0; i < w * h; i++)
                if (rgb[3 * i] == color.R && rgb[3 * i + 1] == color.G && rgb[3 * i + 2] == color.B)
                {
                    x1 = System.Math.Min(x1, i % w); x2 = System.Math.Max(x2, i % w);
                    // ReadPixels starts at the bottom row, so i / w counts rows upward.
                    y1 = System.Math.Min(y1, i / w); y2 = System.Math.Max(y2, i / w);
                }
            // Adding 1 to the right and top edges gives a single pixel a width and height of 1.
            return x2 < 0 ? Rectangle.Empty : Rectangle.FromLTRB(x1, y1, x2 + 1, y2 + 1);
        }

        static Point Centre(Viewer viewer, Rectangle r)
        {
            // Window Y counts down from the top, so the GL row is flipped.
            return new Point(r.X + r.Width / 2, viewer.Height - (r.Y + r.Height / 2));
        }

        [Fact]
        public void ZoomFitFramesTheModelAndRendersItsEntities()
        {
            WithViewer((viewer, red, blue) =>
            {
                Rectangle r = Extent(viewer, Red), b = Extent(viewer, Blue);
                // the model is 3 times wider than high: it fills the width, squares a third of it each
                Assert.InRange(r.Left, 0, 8);
                Assert.InRange(b.Right, viewer.Width - 8, viewer.Width);
                // Each square is about a third of the 400-pixel width, roughly 133 pixels.
                Assert.InRange(r.Width, 120, 140);
                Assert.InRange(r.Height, r.Width - 2, r.Width + 2);
                Assert.InRange(b.Top, r.Top - 1, r.Top + 1);

                viewer.Zoom(200);
                // After the zoom the square is about half its framed width.
                Assert.InRange(Extent(viewer, Red).Width, 60, 70);
                viewer.ZoomFit();
                // ZoomFit brings back exactly the first framing.
                Assert.Equal(r, Extent(viewer, Red));
            });
        }

        [Fact]
        public void PickSelectsTheEntityUnderTheMouseAndRaisesTheEvent()
        {
            WithViewer((viewer, red, blue) =>
            {
                object[] raised = null;
                viewer.OpenGLSelectionHandler += list => raised = list;
                Point onRed = Centre(viewer, Extent(viewer, Red)), onBlue = Centre(viewer, Extent(viewer, Blue));

                viewer.SelectByPickButtonDown = true;
                viewer.Drag(onBlue.X, onBlue.Y, onBlue.X, onBlue.Y);
                Assert.True(blue.Selected);
                Assert.False(red.Selected);
                Assert.Equal(new object[] { blue }, raised);

                // the colour-index pick of the visible entity; an empty spot clears the selection
                viewer.SelectByPickButtonDown = false;
                viewer.SelectVisibleByPickButtonDown = true;
                viewer.Drag(onRed.X, onRed.Y, onRed.X, onRed.Y);
                Assert.Equal(new object[] { red }, raised);
                Assert.False(blue.Selected);
                // Row 10 lies near the top of the window, above both squares.
                viewer.Drag(onRed.X, 10, onRed.X, 10);
                Assert.Empty(raised);
            });
        }

        [Fact]
        public void PanMovesAndRotateTurnsTheView()
        {
            WithViewer((viewer, red, blue) =>
            {
                Rectangle before = Extent(viewer, Red);
                viewer.PanButtonDown = true;
                // The drag moves by +50 in X and -20 in window Y. Because GL rows count upward,
                // the box rises by 20.
                viewer.Drag(200, 150, 250, 130);
                Rectangle panned = Extent(viewer, Red);
                Assert.InRange(panned.X - before.X, 48, 52);
                Assert.InRange(panned.Y - before.Y, 18, 22);

                // dragging down 120 pixels turns the view 60 degrees about the screen's X axis
                viewer.PanButtonDown = false;
                viewer.RotateButtonDown = true;
                viewer.Drag(200, 150, 200, 270);
                Rectangle turned = Extent(viewer, Red);
                // A 60-degree turn scales the height by cos 60° = 0.5, while the width stays the
                // same.
                Assert.InRange(turned.Height, before.Height / 2 - 6, before.Height / 2 + 6);
                Assert.InRange(turned.Width, before.Width - 2, before.Width + 2);
            });
        }
    }
}
