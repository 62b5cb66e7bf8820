/*
 * Hosts a WGL rendering context on a Windows Forms control and redraws the model from five entity
 * lists on every paint. OnHandleCreated builds the context, then GL state, font display lists,
 * textures and entity display lists in that order, and OnHandleDestroyed deletes the context. The
 * camera is state shared by the mouse handlers and DrawScene: zoomRect and zoomRectCenter carry
 * zoom and pan into the projection, while camQuat, rotAxis and rotAngle carry the rotation into
 * the modelview. DrawScene paints the background and overlays in window pixels around the 3D pass,
 * projecting labels during the 3D pass and drawing them afterwards.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Collections;
using System.Collections.Generic;
using System.Windows.Forms;
using openglFramework.Geometry;
using openglFramework.Standard;
using openglFramework.Labels;
using OpenGL;

namespace openglFramework
{
	/// <summary>
	/// The viewer: an OpenGL rendering context on the control's window, a camera (rotation, pan and
	/// zoom), parallel or perspective projection, shading modes, backgrounds, labels, legend, origin,
	/// UCS icon and bounding box, and the mouse view actions. Subclasses add selection.
	/// </summary>
	public class OpenGLControl : UserControl
	{
		public enum projectionType { Parallel = 0, Perspective = 1 }
		/// <summary>
		/// BackgroundGradient is another name for Gradient; DrawBackground draws nothing for None
		/// or Bitmap.
		/// </summary>
		public enum backgroundType { None = 0, Bitmap = 1, Gradient = 2, BackgroundGradient = Gradient, Black = 3 }
		public enum shadowType { None = 0, NoShadows = None, Transparent = 1 }
		public enum shadingType { Wireframe = 0, Shaded = 1, ShadedAndEdges = 2 }
		/// <summary>
		/// Only Zoom, Pan, Rotate and ZoomWindow are started here; because OnMouseDown starts a
		/// view action only while action is None, an action set first by a subclass keeps the view
		/// actions from starting.
		/// </summary>
		public enum actionType { None, Zoom, Pan, Rotate, ZoomWindow, SelectByPick, SelectByBox, SelectVisibleByPick, SelectVisibleByBox }

		/// <summary>The GL rendering context of the control's window.</summary>
		public class RenderingContext
		{
			/// <summary>
			/// hdc comes from the control's Handle and hglrc from wgl.CreateContext; both are set
			/// in OnHandleCreated.
			/// </summary>
			internal int hdc, hglrc;
			/// <summary>
			/// The GL calls of the control act on whichever context is current, which is why paint,
			/// resize and mouse-down make this one current first.
			/// </summary>
			public void MakeCurrent() { wgl.MakeCurrent(hdc, hglrc); }
		}

		/// <summary>Number of texture names; also the base of the colour bytes that encode entity indices.</summary>
		protected const int MaxTextureNames = 256;

		/// <summary>
		/// Largest allowed distance between an arc and its chords, read by NumberOfSegments and
		/// handed to the entities by UpdateRefinement; being static, it is shared by every control.
		/// </summary>
		public static float ChordalError = 0.01f;
		/// <summary>
		/// One GLU quadric for all controls, created by the first OnHandleCreated that finds it
		/// zero.
		/// </summary>
		public static IntPtr quadric = IntPtr.Zero;
		/// <summary>
		/// Static, so names generated by any control accumulate here and LoadTextures passes the
		/// whole list to each entity.
		/// </summary>
		private static List<uint> textureNames = new List<uint>();

		public ArrayList entities = new ArrayList();
		public ArrayList labels = new ArrayList();
		/// <summary>
		/// AllEntities walks these lists in the order entities, Stor, Elev, Bases, Section;
		/// DrawScene draws them in another order.
		/// </summary>
		public ArrayList entitiesStor = new ArrayList(), entitiesElev = new ArrayList(), entitiesBases = new ArrayList(), entitiesSection = new ArrayList();

		// extents of the projected model in window pixels (set by the subclasses' ZoomFit) and in model units
		public float globalLeft, globalBottom, globalRight, globalTop;
		/// <summary>
		/// Set by UpdateModelSize and read by DrawBoundingBox, in unscaled model units.
		/// </summary>
		public float[] globalMin = new float[3], globalMax = new float[3];
		/// <summary>
		/// Centre of the model extents, moved to the origin by CenterTheModel.
		/// </summary>
		protected float[] modelCenter = new float[3];

		// zoomRect is the part of the unzoomed view (in its window pixels) that fills the viewport;
		// zoomRectCenter is the viewport centre minus the zoomRect centre.
		protected RectangleF zoomRect, prevZoomRect, viewportRect;
		/// <summary>
		/// Pan offset in unzoomed viewport pixels; ApplyZoom derives zoomRect's position from it.
		/// </summary>
		protected PointF zoomRectCenter;
		/// <summary>
		/// Width over height of the viewport, read by both 3D projections so they are not
		/// stretched.
		/// </summary>
		protected float viewportAspect = 1;

		// camera: rotation rotAngle (radians) about rotAxis, then the model turned Z-up
		protected Vector rotAxis = new Vector(1, 0, 0);
		/// <summary>
		/// In radians; DrawScene converts to degrees for gl.Rotatef.
		/// </summary>
		protected float rotAngle = 0;
		/// <summary>
		/// Unit quaternion (w, x, y, z) of the camera rotation; (1, 0, 0, 0) is no rotation.
		/// </summary>
		private float[] camQuat = { 1, 0, 0, 0 };
		/// <summary>
		/// zModel pushes the scaled model back along the view axis, between the near plane 1 and
		/// the far plane 1000; zBackground and zLabels must stay inside the overlay's -100 to 100
		/// depth range or the overlay clips them.
		/// </summary>
		protected float zModel = -150, scaleTo100 = 1, zBackground = -99;
		protected internal float zLabels = 50;
		/// <summary>
		/// Half the height of the parallel view volume in scaled units, so a view 120 units tall
		/// holds a model scaled to a 100-unit diagonal.
		/// </summary>
		private const float viewHalfHeight = 60;

		protected projectionType projectionMode = projectionType.Parallel;
		protected shadingType shadingMode = shadingType.Shaded;
		protected backgroundType backgroundMode = backgroundType.Gradient;
		protected shadowType shadowMode = shadowType.None;
		protected Color backgroundTopColor = Color.SteelBlue, backgroundBottomColor = Color.White;
		protected bool backFaceCulling = false;
		/// <summary>
		/// Read from GL in OnHandleCreated; 0 until then.
		/// </summary>
		protected int stencilBits = 0;

		protected actionType action = actionType.None;
		protected Vector curPoint = new Vector(0, 0, 0), lastPoint = new Vector(0, 0, 0);
		protected bool zoomButtonDown, panButtonDown, rotateButtonDown, zoomWindowButtonDown;
		/// <summary>
		/// Set by SelectionBoxOnStatusBar and drawn only during box actions.
		/// </summary>
		private string statusText = "";

		protected bool showLabels = true, showLegend = false, showBoundingBox = false, showUcsIcon = true, showProgress = false,
			showOrigin = false, showControl = false, showLights = false, showNodes = false, showNormals = false;
		protected bool hasFocus = false;
		protected int welcomeCount = 0;
		protected float edgeWeight = 1, wireframeWeight = 1, pointSize = 4, fieldOfView = 45;
		protected int specularExponent = 64;

		protected RenderingContext renderingContext;
		/// <summary>
		/// First of the 256 display lists FontMapping makes; 0 means none yet, which DrawText
		/// checks.
		/// </summary>
		private uint fontBase;

		public OpenGLControl()
		{
			// Opaque and AllPaintingInWmPaint stop WinForms from erasing the background, so GL
			// paints every pixel; framework double buffering is off because the GL context swaps
			// its own buffers.
			SetStyle(ControlStyles.Opaque | ControlStyles.UserPaint | ControlStyles.AllPaintingInWmPaint, true);
			SetStyle(ControlStyles.OptimizedDoubleBuffer | ControlStyles.DoubleBuffer, false);
			// Width and Height may still be zero here; InitZoomRect uses at least 1 for each.
			InitZoomRect();
		}

		#region Properties
		/// <summary>
		/// Each display setter invalidates so the next paint uses the new value; the View button
		/// flags below do not, since they only matter at the next mouse-down.
		/// </summary>
		[Category("Display")] public bool ShowLegend { get { return showLegend; } set { showLegend = value; Invalidate(); } }
		[Category("Display")] public bool ShowLabels { get { return showLabels; } set { showLabels = value; Invalidate(); } }
		[Category("Display")] public bool ShowControl { get { return showControl; } set { showControl = value; Invalidate(); } }
		[Category("Display")] public bool ShowProgress { get { return showProgress; } set { showProgress = value; Invalidate(); } }
		[Category("Display")] public bool ShowOrigin { get { return showOrigin; } set { showOrigin = value; Invalidate(); } }
		[Category("Display")] public bool ShowBoundingBox { get { return showBoundingBox; } set { showBoundingBox = value; Invalidate(); } }
		[Category("Display")] public bool ShowUcsIcon { get { return showUcsIcon; } set { showUcsIcon = value; Invalidate(); } }
		[Category("Display")] public bool ShowLights { get { return showLights; } set { showLights = value; Invalidate(); } }
		[Category("Display")] public bool ShowNodes { get { return showNodes; } set { showNodes = value; Invalidate(); } }
		[Category("Display")] public bool ShowNormals { get { return showNormals; } set { showNormals = value; Invalidate(); } }
		[Category("Display")] public bool BackFaceCulling { get { return backFaceCulling; } set { backFaceCulling = value; Invalidate(); } }
		[Category("Display")] public float EdgeWeight { get { return edgeWeight; } set { edgeWeight = value; Invalidate(); } }
		[Category("Display")] public float WireframeWeight { get { return wireframeWeight; } set { wireframeWeight = value; Invalidate(); } }
		[Category("Display")] public float PointSize { get { return pointSize; } set { pointSize = value; Invalidate(); } }
		[Category("Display")] public float FieldOfView { get { return fieldOfView; } set { fieldOfView = value; Invalidate(); } }
		[Category("Display")] public int SpecularExponent { get { return specularExponent; } set { specularExponent = value; Invalidate(); } }
		[Category("Display")] public projectionType ProjectionMode { get { return projectionMode; } set { projectionMode = value; Invalidate(); } }
		[Category("Display")] public shadingType ShadingMode { get { return shadingMode; } set { shadingMode = value; Invalidate(); } }
		[Category("Display")] public shadowType ShadowMode { get { return shadowMode; } set { shadowMode = value; Invalidate(); } }
		[Category("Display")] public backgroundType BackgroundMode { get { return backgroundMode; } set { backgroundMode = value; Invalidate(); } }
		[Category("Display")] public Color BackgroundTopColor { get { return backgroundTopColor; } set { backgroundTopColor = value; Invalidate(); } }
		[Category("Display")] public Color BackgroundBottomColor { get { return backgroundBottomColor; } set { backgroundBottomColor = value; Invalidate(); } }
		[Category("View")] public bool ZoomButtonDown { get { return zoomButtonDown; } set { zoomButtonDown = value; } }
		[Category("View")] public bool PanButtonDown { get { return panButtonDown; } set { panButtonDown = value; } }
		[Category("View")] public bool RotateButtonDown { get { return rotateButtonDown; } set { rotateButtonDown = value; } }
		[Category("View")] public bool ZoomWindowButtonDown { get { return zoomWindowButtonDown; } set { zoomWindowButtonDown = value; } }
		#endregion

		#region Context
		protected override void OnHandleCreated(EventArgs e)
		{
			base.OnHandleCreated(e);
			// Under Mono the window handle is the X window, which serves as the device context.
			int hdc = (int)Handle;
			PixelFormatDescriptor pfd = new PixelFormatDescriptor();
			// The pixel format must be set on the device context before wgl.CreateContext can make
			// a context for it.
			global::OpenGL.Windows.SetPixelFormat(hdc, global::OpenGL.Windows.ChoosePixelFormat(hdc, pfd), pfd);
			renderingContext = new RenderingContext();
			renderingContext.hdc = hdc;
			renderingContext.hglrc = wgl.CreateContext(hdc);
			if (renderingContext.hglrc == 0)
				throw new InvalidOperationException("No OpenGL rendering context for the window.");
			// Made current before any GL call below, since the stencil query, quadric, viewport,
			// font lists, textures and display lists all act on the current context.
			renderingContext.MakeCurrent();
			int[] bits = new int[1];
			gl.GetIntegerv(0x0D57 /* STENCIL_BITS */, bits);
			stencilBits = bits[0];
			if (quadric == IntPtr.Zero)
				quadric = glu.NewQuadric();
			// ViewportSetup sets viewportRect, which OnResize later reads as the old height.
			ViewportSetup(Width, Height);
			OpenGLSetup();
			FontMapping(1, IntPtr.Zero);
			LoadTextures();
			UpdateDisplayLists();
		}

		protected override void OnHandleDestroyed(EventArgs e)
		{
			if (renderingContext != null)
				wgl.DeleteContext(renderingContext.hglrc);
			// Nulled so OnPaint and MakeRenderingContextCurrent skip GL work once the window is
			// gone.
			renderingContext = null;
			base.OnHandleDestroyed(e);
		}

		public void MakeRenderingContextCurrent()
		{
			if (renderingContext != null)
				renderingContext.MakeCurrent();
		}

		/// <summary>GL state for a new context: depth test, a headlight and colour-tracking material.</summary>
		protected virtual void OpenGLSetup()
		{
			// DrawScene sets the clear colour again on every frame.
			gl.ClearColor(1, 1, 1, 1);
			gl.Enable(gl.DEPTH_TEST);
			// LEQUAL lets a later pass over the same geometry, such as edges after faces, pass the
			// depth test at equal depth.
			gl.DepthFunc(gl.LEQUAL);
			gl.ShadeModel(gl.SMOOTH);
			// NORMALIZE rescales normals after gl.Scalef(scaleTo100); without it lighting would
			// brighten or dim with the model's size.
			gl.Enable(gl.NORMALIZE);
			gl.Enable(gl.LIGHT0);
			gl.Lightfv(gl.LIGHT0, gl.AMBIENT, new float[] { 0.3f, 0.3f, 0.3f, 1 });
			gl.Lightfv(gl.LIGHT0, gl.DIFFUSE, new float[] { 0.7f, 0.7f, 0.7f, 1 });
			gl.Lightfv(gl.LIGHT0, gl.SPECULAR, new float[] { 0.4f, 0.4f, 0.4f, 1 });
			// Two-sided lighting also lights back faces, which are seen when BackFaceCulling is
			// off.
			gl.LightModeli(gl.LIGHT_MODEL_TWO_SIDE, 1);
			// With COLOR_MATERIAL each gl.Color call sets the ambient and diffuse material of both
			// sides.
			gl.ColorMaterial(gl.FRONT_AND_BACK, gl.AMBIENT_AND_DIFFUSE);
			gl.Enable(gl.COLOR_MATERIAL);
		}

		/// <summary>Display lists 0-255 of the control font's glyph bitmaps, for DrawText.</summary>
		protected void FontMapping(float scale, IntPtr hdc)
		{
			// The old lists are freed first so a call with a new scale replaces the 256 lists
			// instead of adding 256 more.
			if (fontBase != 0)
				gl.DeleteLists(fontBase, 256);
			fontBase = gl.GenLists(256);
			// The glyph rows below are packed with no padding, which alignment 1 matches.
			gl.PixelStorei(gl.UNPACK_ALIGNMENT, 1);
			using (Font font = new Font(Font.FontFamily, Font.Size * scale, Font.Style))
			using (Bitmap bmp = new Bitmap(1, 1))
			using (System.Drawing.Graphics measure = System.Drawing.Graphics.FromImage(bmp))
			{
				int h = (int)Math.Ceiling(font.GetHeight(measure));
				// descent is the pixel share of h below the baseline, from the family's design
				// units; as glBitmap's y origin it puts the baseline at the raster position.
				int descent = (int)(h * font.FontFamily.GetCellDescent(font.Style) / (float)font.FontFamily.GetLineSpacing(font.Style));
				// Only codes 32 to 126 get a glyph; the other lists stay empty, so those codes
				// draw nothing.
				for (int c = 32; c < 127; c++)
				{
					string s = ((char)c).ToString();
					// GenericTypographic measures without padding; the width is at least 1 so the
					// bitmap is valid.
					int w = Math.Max(1, (int)Math.Ceiling(measure.MeasureString(s, font, PointF.Empty, StringFormat.GenericTypographic).Width));
					// A space measures near zero in typographic mode, so it gets a quarter of the
					// line height: h = 16 gives 4 pixels.
					if (c == 32) w = Math.Max(w, h / 4);
					// (w + 7) / 8 bytes a row: w = 10 gives 2 bytes a row, 2·h bytes in all.
					byte[] bits = new byte[(w + 7) / 8 * h];
					using (Bitmap glyph = new Bitmap(w, h))
					{
						using (System.Drawing.Graphics g = System.Drawing.Graphics.FromImage(glyph))
						{
							g.Clear(Color.White);
							g.DrawString(s, font, Brushes.Black, 0, 0, StringFormat.GenericTypographic);
						}
						// glBitmap rows run bottom-up, most significant bit first
						for (int y = 0; y < h; y++)
							for (int x = 0; x < w; x++)
								if (glyph.GetPixel(x, h - 1 - y).GetBrightness() < 0.5f)
									bits[y * ((w + 7) / 8) + x / 8] |= (byte)(0x80 >> (x % 8));
					}
					// Glyph c is list fontBase + c, so with ListBase(fontBase) CallLists indexes
					// lists by character code.
					gl.NewList(fontBase + (uint)c, gl.COMPILE);
					// The advance of w moves the raster position right after each glyph, so a
					// string's glyphs sit side by side.
					gl.Bitmap(w, h, 0, descent, w, 0, bits);
					gl.EndList();
				}
			}
		}

		/// <summary>A new texture name of the current context.</summary>
		public static uint GetNewTextureName()
		{
			// Generated in whichever context is current.
			uint[] name = new uint[1];
			gl.GenTextures(1, name);
			textureNames.Add(name[0]);
			return name[0];
		}

		public void LoadTextures()
		{
			// Each entity receives every texture name generated so far by any control.
			foreach (Entity en in AllEntities())
				en.LoadTexture(textureNames.ToArray());
		}

		public void UpdateDisplayLists()
		{
			foreach (Entity en in AllEntities())
				en.UpdateDisplayLists();
		}
		#endregion

		#region Model
		public void AddEntity(EntityStandard entity) { entities.Add(entity); }
		public void AddEntityStor(EntityStandard entity) { entitiesStor.Add(entity); }
		public void AddEntityElev(EntityStandard entity) { entitiesElev.Add(entity); }
		public void AddEntityBases(EntityStandard entity) { entitiesBases.Add(entity); }
		public void AddEntitySection(EntityStandard entity) { entitiesSection.Add(entity); }

		private IEnumerable AllEntities()
		{
			foreach (ArrayList list in new ArrayList[] { entities, entitiesStor, entitiesElev, entitiesBases, entitiesSection })
				foreach (object en in list)
					yield return en;
		}

		public void UpdateRefinement()
		{
			// The explicit type makes foreach cast each item, so a list holding anything but
			// EntityStandard throws InvalidCastException here.
			foreach (EntityStandard en in AllEntities())
				en.UpdateRefinement(ChordalError);
		}

		/// <summary>Model extents; the model is scaled so that its diagonal is 100 units.</summary>
		public void UpdateModelSize()
		{
			// Starts inverted so the first BoundingBox call replaces the values; if no entity
			// widens them, xMin stays above xMax.
			float xMin = float.MaxValue, yMin = float.MaxValue, zMin = float.MaxValue;
			float xMax = float.MinValue, yMax = float.MinValue, zMax = float.MinValue;
			foreach (Entity en in AllEntities())
				en.BoundingBox(ref xMin, ref yMin, ref zMin, ref xMax, ref yMax, ref zMax);
			// For an empty model a 2-unit cube about the origin is used, diagonal about 3.46, so
			// scaleTo100 is about 28.9.
			if (xMin > xMax)
			{
				xMin = yMin = zMin = -1;
				xMax = yMax = zMax = 1;
			}
			globalMin = new float[] { xMin, yMin, zMin };
			globalMax = new float[] { xMax, yMax, zMax };
			modelCenter = new float[] { (xMin + xMax) / 2, (yMin + yMax) / 2, (zMin + zMax) / 2 };
			float diagonal = Vector.Norm(Vector.Subtract(globalMax, globalMin));
			// A 30 x 40 x 0 model has diagonal 50, so scaleTo100 = 2; a single point has diagonal
			// 0 and keeps scale 1.
			scaleTo100 = diagonal > 0 ? 100 / diagonal : 1;
		}

		/// <summary>Segments of an arc whose chords stay within ChordalError of it.</summary>
		public static int NumberOfSegments(float radius, float angleDeg)
		{
			// A chord of angle θ sags r(1 - cos(θ/2)), so the largest allowed θ is 2·acos((r -
			// e)/r) and a full turn needs π/acos((r - e)/r) chords, scaled by the swept fraction;
			// r = 1 and e = 0.01 give about 22.2, so 360 degrees gives 22 and 90 degrees gives 6.
			int m = 2;
			// At a radius no larger than ChordalError the formula is skipped and the minimum of 2
			// is used.
			if (radius > ChordalError)
				m = (int)Math.Round(Math.PI / Math.Acos((radius - ChordalError) / radius) * Math.Abs(angleDeg) / 360.0);
			// At least 2 segments, also for small sweeps that round to 0 or 1.
			return m < 2 ? 2 : m;
		}

		public static int NumberOfSegments(float radius)
		{
			return NumberOfSegments(radius, 360);
		}
		#endregion

		#region Camera
		public void InitZoomRect()
		{
			// At least 1 pixel each way so the aspect is never a division by zero.
			viewportRect = new RectangleF(0, 0, Math.Max(Width, 1), Math.Max(Height, 1));
			viewportAspect = viewportRect.Width / viewportRect.Height;
			// zoomRect equal to the viewport means no zoom, as ApplyZoom then scales by 1.
			zoomRect = prevZoomRect = viewportRect;
			zoomRectCenter = new PointF(0, 0);
		}

		protected void ViewportSetup(int w, int h)
		{
			// A minimised control reports 0, which would make viewportAspect infinite or NaN.
			if (w < 1) w = 1;
			if (h < 1) h = 1;
			gl.Viewport(0, 0, w, h);
			viewportRect = new RectangleF(0, 0, w, h);
			viewportAspect = (float)w / h;
		}

		/// <summary>Multiplies the projection by the map of zoomRect onto the viewport.</summary>
		protected void ApplyZoom()
		{
			// zoomRect's position is rebuilt from its size and zoomRectCenter, so Zoom and
			// OnResize only change its size and panning only changes the centre.
			zoomRect.X = viewportRect.Width / 2 - zoomRectCenter.X - zoomRect.Width / 2;
			zoomRect.Y = viewportRect.Height / 2 - zoomRectCenter.Y - zoomRect.Height / 2;
			prevZoomRect = zoomRect;
			// These act after the projection in device coordinates: the translate shifts by
			// zoomRectCenter in unzoomed pixels (2/width units a pixel), then the scale magnifies
			// about the viewport centre, so a zoomRect half the viewport's size doubles
			// everything.
			gl.Scalef(viewportRect.Width / zoomRect.Width, viewportRect.Height / zoomRect.Height, 1);
			gl.Translatef(2 * zoomRectCenter.X / viewportRect.Width, 2 * zoomRectCenter.Y / viewportRect.Height, 0);
		}

		protected void SceneSetupOrtho3D()
		{
			// Near 1 and far 1000 enclose the model at zModel -150 once it is scaled to a 100-unit
			// diagonal.
			gl.Ortho(-viewHalfHeight * viewportAspect, viewHalfHeight * viewportAspect, -viewHalfHeight, viewHalfHeight, 1, 1000);
		}

		protected void SceneSetupPerispective3D()
		{
			// Uses the same near and far planes as the parallel view.
			glu.Perspective(fieldOfView, viewportAspect, 1, 1000);
		}

		/// <summary>Moves the model's centre to the origin (in scaled units; the scale follows).</summary>
		protected void CenterTheModel()
		{
			// Translating by the scaled centre before gl.Scalef(scaleTo100) equals translating by
			// the unscaled centre after it.
			gl.Translatef(-modelCenter[0] * scaleTo100, -modelCenter[1] * scaleTo100, -modelCenter[2] * scaleTo100);
		}

		/// <summary>
		/// Keeps the camera quaternion and rotAxis/rotAngle in step. With mouseRotation, the drag from
		/// lastPoint to curPoint turns the view about the screen axis across the drag (0.5 degree a pixel);
		/// without, the quaternion is taken from rotAxis and rotAngle.
		/// </summary>
		protected void UpdateCameraQuat(bool mouseRotation)
		{
			if (!mouseRotation)
			{
				// A copy is normalised so rotAxis keeps the value it was given.
				Vector a = new Vector(rotAxis.x, rotAxis.y, rotAxis.z);
				a.Normalize();
				float s = (float)Math.Sin(rotAngle / 2);
				// Half-angle form: rotAngle π about X gives (0, 1, 0, 0).
				camQuat = new float[] { (float)Math.Cos(rotAngle / 2), a.x * s, a.y * s, a.z * s };
				return;
			}
			float dx = curPoint.x - lastPoint.x, dy = curPoint.y - lastPoint.y;
			float len = (float)Math.Sqrt(dx * dx + dy * dy);
			// No movement means no change, and this also avoids dividing by len.
			if (len == 0) return;
			// A 20-pixel drag turns 10 degrees, so half is 5 degrees in radians.
			float half = MU.degToRad(0.5f * len) / 2, sh = (float)Math.Sin(half);
			// The axis (dy, dx, 0)/len lies in the screen plane across the drag: a horizontal drag
			// turns about screen Y, a vertical one about screen X.
			float[] d = { (float)Math.Cos(half), dy / len * sh, dx / len * sh, 0 };
			float[] q = camQuat;
			// The product d·q applies the new turn after the old one, so it acts about the screen
			// axes rather than the model's.
			camQuat = new float[] {
				d[0] * q[0] - d[1] * q[1] - d[2] * q[2] - d[3] * q[3],
				d[0] * q[1] + d[1] * q[0] + d[2] * q[3] - d[3] * q[2],
				d[0] * q[2] - d[1] * q[3] + d[2] * q[0] + d[3] * q[1],
				d[0] * q[3] + d[1] * q[2] - d[2] * q[1] + d[3] * q[0] };
			// Clamped so float drift past 1 cannot make Acos return NaN.
			float w = Math.Max(-1, Math.Min(1, camQuat[0]));
			rotAngle = 2 * (float)Math.Acos(w);
			float n = (float)Math.Sqrt(1 - w * w);
			// Near the identity the axis is undefined, so X is used with rotAngle near 0, which
			// turns nothing.
			if (n < 1e-6f)
			{
				rotAxis.x = 1; rotAxis.y = 0; rotAxis.z = 0;
			}
			else
			{
				rotAxis.x = camQuat[1] / n; rotAxis.y = camQuat[2] / n; rotAxis.z = camQuat[3] / n;
			}
		}

		/// <summary>Zooms about the view centre: a positive delta zooms out, -40 zooms in by a fifth.</summary>
		public void Zoom(int delta)
		{
			// A wider zoomRect shows more of the view; the floor of 0.1 keeps it positive for
			// large negative deltas such as -400.
			float f = Math.Max(0.1f, 1 + delta / 200f);
			zoomRect.Width *= f;
			zoomRect.Height *= f;
			Invalidate();
		}

		/// <summary>Shows the whole model.</summary>
		public virtual void ZoomFit()
		{
			// Only zoom and pan are reset; the rotation is kept.
			InitZoomRect();
			Invalidate();
		}

		/// <summary>Zooms to a window given in viewport pixels; the subclasses supply it.</summary>
		public virtual void ZoomWindow(float x1, float y1, float x2, float y2) { }

		protected void NormalizeBox(ref float x1, ref float y1, ref float x2, ref float y2)
		{
			float t;
			// Afterwards x1 <= x2 and y1 <= y2, whichever corner the drag started from.
			if (x1 > x2) { t = x1; x1 = x2; x2 = t; }
			if (y1 > y2) { t = y1; y1 = y2; y2 = t; }
		}
		#endregion

		#region Drawing
		protected override void OnPaint(PaintEventArgs e)
		{
			// A paint before the handle exists or after it is destroyed draws nothing.
			if (renderingContext != null)
			{
				MakeRenderingContextCurrent();
				DrawScene(1, true);
			}
			base.OnPaint(e);
		}

		protected override void OnResize(EventArgs e)
		{
			base.OnResize(e);
			// Read before ViewportSetup overwrites it.
			float oldHeight = viewportRect.Height;
			if (renderingContext != null)
				MakeRenderingContextCurrent();
			ViewportSetup(Width, Height);
			// the same part of the model stays in view
			float k = viewportRect.Height / oldHeight;
			zoomRect.Height *= k;
			zoomRect.Width = zoomRect.Height * viewportAspect;
			zoomRectCenter.X *= k;
			zoomRectCenter.Y *= k;
			Invalidate();
		}

		/// <summary>Window-pixel projection for the background and the overlays.</summary>
		private void SetupOverlay()
		{
			gl.MatrixMode(gl.PROJECTION);
			gl.LoadIdentity();
			// One unit a pixel with the origin at the lower left; y grows upward, unlike mouse
			// coordinates, hence the Height - y in DrawSelectionBox and OnMouseUp.
			gl.Ortho(0, viewportRect.Width, 0, viewportRect.Height, -100, 100);
			gl.MatrixMode(gl.MODELVIEW);
			gl.LoadIdentity();
			// Overlays are flat colours drawn in call order, so lighting, depth test and culling
			// are off.
			gl.Disable(gl.LIGHTING);
			gl.Disable(gl.DEPTH_TEST);
			gl.Disable(gl.CULL_FACE);
			gl.PolygonMode(gl.FRONT_AND_BACK, gl.FILL);
		}

		/// <summary>Draws the whole scene; scale enlarges the viewport (offscreen images), onScreen swaps the buffers.</summary>
		public void DrawScene(float scale, bool onScreen)
		{
			// With scale 2 the viewport is twice the control's size each way; viewportRect and
			// viewportAspect follow, so the overlays are laid out for that size.
			ViewportSetup((int)(Width * scale), (int)(Height * scale));
			gl.ClearColor(1, 1, 1, 1);
			gl.Clear(gl.COLOR_BUFFER_BIT | gl.DEPTH_BUFFER_BIT);
			SetupOverlay();
			// Drawn first with the depth test off, so the model later draws over it.
			DrawBackground();
			gl.Enable(gl.DEPTH_TEST);

			gl.MatrixMode(gl.PROJECTION);
			gl.LoadIdentity();
			// The zoom is multiplied onto the projection before the ortho or perspective matrix,
			// so zoom and pan work in screen space in both modes.
			ApplyZoom();
			if (projectionMode == projectionType.Parallel)
				SceneSetupOrtho3D();
			else
				SceneSetupPerispective3D();
			gl.MatrixMode(gl.MODELVIEW);
			gl.LoadIdentity();
			gl.Translatef(0, 0, zModel);
			// a headlight, fixed to the camera
			gl.Lightfv(gl.LIGHT0, gl.POSITION, new float[] { 0, 0, 1, 0 });
			gl.Materialfv(gl.FRONT_AND_BACK, gl.SPECULAR, new float[] { 0.5f, 0.5f, 0.5f, 1 });
			// GL accepts shininess only from 0 to 128, so larger exponents are clamped.
			gl.Materiali(gl.FRONT_AND_BACK, gl.SHININESS, Math.Min(128, specularExponent));
			// DrawShadow runs after the light is placed and before the model's rotations.
			if (shadowMode != shadowType.None)
				DrawShadow();
			// Read from the vertex up: scale to the 100-unit diagonal, move the centre to the
			// origin, turn by -90 about X, then apply the camera rotation, so the model turns
			// about its own centre.
			gl.Rotatef(MU.radToDeg(rotAngle), rotAxis.x, rotAxis.y, rotAxis.z);
			gl.Rotatef(-90, 1, 0, 0);
			CenterTheModel();
			gl.Scalef(scaleTo100, scaleTo100, scaleTo100);

			if (backFaceCulling) gl.Enable(gl.CULL_FACE); else gl.Disable(gl.CULL_FACE);
			gl.PointSize(pointSize);
			// Drawn in the order bases, Stor, Elev, Section, then entities.
			foreach (ArrayList list in new ArrayList[] { entitiesBases, entitiesStor, entitiesElev, entitiesSection, entities })
				DrawEntities(list);
			gl.Disable(gl.LIGHTING);
			gl.LineWidth(1);
			if (showBoundingBox) DrawBoundingBox();
			if (showOrigin) DrawOrigin();
			// Labels are projected now, while the 3D matrices are loaded; SetupOverlay below
			// replaces them.
			if (showLabels)
				foreach (TextOnly label in labels)
					label.Project();

			SetupOverlay();
			gl.Color3ub(0, 0, 0);
			if (showLabels)
				foreach (TextOnly label in labels)
					label.Draw(this);
			if (showUcsIcon) DrawUcsIcon();
			if (showLegend) DrawLegend();
			if (showProgress) DrawProgressBar();
			// The rubber band and its size text show only while a box is being dragged.
			if (action == actionType.ZoomWindow || action == actionType.SelectByBox || action == actionType.SelectVisibleByBox)
			{
				DrawSelectionBox(70, 110, 200);
				gl.Color3ub(0, 0, 0);
				DrawText(4, 4, statusText);
			}
			gl.Enable(gl.DEPTH_TEST);
			// With onScreen false the buffers are not swapped, so the frame stays in the back
			// buffer.
			if (onScreen && renderingContext != null)
				global::OpenGL.Windows.SwapBuffers(renderingContext.hdc);
		}

		private void DrawEntities(ArrayList list)
		{
			foreach (EntityStandard en in list)
			{
				switch (shadingMode)
				{
					case shadingType.Wireframe:
						gl.LineWidth(wireframeWeight);
						en.DrawWireframe();
						break;
					case shadingType.Shaded:
						en.Draw();
						break;
					case shadingType.ShadedAndEdges:
						// faces are pushed back so that their edges stay in front of them
						gl.Enable(gl.POLYGON_OFFSET_FILL);
						gl.PolygonOffset(1, 1);
						en.Draw();
						gl.Disable(gl.POLYGON_OFFSET_FILL);
						gl.LineWidth(edgeWeight);
						en.DrawEdges();
						break;
				}
				// Reset after each entity so normals and control lines use width 1.
				gl.LineWidth(1);
				// DrawNormals runs inside one LINES block, so it must emit vertex pairs only;
				// DrawControlPoints likewise emits points inside one POINTS block.
				if (showNormals) { gl.Begin(gl.LINES); en.DrawNormals(); gl.End(); }
				if (showNodes) en.DrawNodes();
				if (showControl)
				{
					en.DrawControlLines();
					gl.Begin(gl.POINTS);
					en.DrawControlPoints();
					gl.End();
				}
			}
		}

		/// <summary>Gradient or black background, drawn in window pixels behind everything.</summary>
		protected virtual void DrawBackground()
		{
			// Bitmap and None draw nothing, leaving the white clear colour.
			if (backgroundMode != backgroundType.Gradient && backgroundMode != backgroundType.Black)
				return;
			Color top = backgroundMode == backgroundType.Black ? Color.Black : backgroundTopColor;
			Color bottom = backgroundMode == backgroundType.Black ? Color.Black : backgroundBottomColor;
			gl.Begin(gl.QUADS);
			// Smooth shading blends the bottom colour into the top colour across the quad.
			gl.Color3ub(bottom.R, bottom.G, bottom.B);
			gl.Vertex3f(0, 0, zBackground);
			gl.Vertex3f(viewportRect.Width, 0, zBackground);
			gl.Color3ub(top.R, top.G, top.B);
			gl.Vertex3f(viewportRect.Width, viewportRect.Height, zBackground);
			gl.Vertex3f(0, viewportRect.Height, zBackground);
			gl.End();
		}

		/// <summary>Called before the model's rotation when ShadowMode is on; the subclasses draw the shadow.</summary>
		protected virtual void DrawShadow() { }

		protected virtual void DrawProgressBar() { }

		/// <summary>The GL_SELECT pass; the subclasses name each entity.</summary>
		protected virtual void DrawSelectableEntities() { }

		/// <summary>The rubber band of the zoom window and the box selections.</summary>
		protected virtual void DrawSelectionBox(byte r, byte g, byte b)
		{
			// Mouse y runs downward, so Height - y turns it into the overlay's upward y.
			float left = curPoint.x, bottom = Height - curPoint.y, right = lastPoint.x, top = Height - lastPoint.y;
			NormalizeBox(ref left, ref bottom, ref right, ref top);
			gl.Color3ub(r, g, b);
			gl.Begin(gl.LINE_LOOP);
			// z = 1 places the box just above the labels' depth.
			DrawBox((int)left, (int)bottom, (int)right, (int)top, 1);
			gl.End();
		}

		/// <summary>The four corners of a window-pixel box, at depth z above the labels; call inside Begin/End.</summary>
		protected void DrawBox(int x1, int y1, int x2, int y2, int z)
		{
			gl.Vertex3f(x1, y1, zLabels + z);
			gl.Vertex3f(x2, y1, zLabels + z);
			gl.Vertex3f(x2, y2, zLabels + z);
			gl.Vertex3f(x1, y2, zLabels + z);
		}

		/// <summary>Text at window pixel (x, y) in the current colour.</summary>
		protected internal void DrawText(int x, int y, string text)
		{
			if (fontBase == 0 || string.IsNullOrEmpty(text)) return;
			// The raster position passes through the overlay projection; if it falls outside the
			// view GL skips the whole string.
			gl.RasterPos3f(x, y, zLabels);
			gl.ListBase(fontBase);
			// Each character is sent as one ASCII byte; Encoding.ASCII turns non-ASCII characters
			// into '?'.
			gl.CallLists(text.Length, gl.UNSIGNED_BYTE, System.Text.Encoding.ASCII.GetBytes(text));
		}

		/// <summary>The size of the box being dragged, shown at the lower left while dragging.</summary>
		protected void SelectionBoxOnStatusBar()
		{
			// Sizes are in mouse pixels: a drag from (10, 10) to (110, 60) shows 100 x 50.
			statusText = string.Format("{0} x {1}", Math.Abs(curPoint.x - lastPoint.x), Math.Abs(curPoint.y - lastPoint.y));
		}

		private void DrawBoundingBox()
		{
			// Drawn under the model's scale and centring, so the box lines up with globalMin and
			// globalMax.
			float[] a = globalMin, b = globalMax;
			gl.Color3ub(128, 128, 128);
			gl.Begin(gl.LINES);
			for (int i = 0; i < 3; i++)
				for (int j = 0; j < 4; j++)
				{
					// the four edges parallel to axis i
					float[] p = { a[0], a[1], a[2] }, q = { b[0], b[1], b[2] };
					// For axis i, the two bits of j pick min or max on the other two axes; 3 axes
					// by 4 choices give the box's 12 edges.
					int k1 = (i + 1) % 3, k2 = (i + 2) % 3;
					p[k1] = q[k1] = (j & 1) == 0 ? a[k1] : b[k1];
					p[k2] = q[k2] = (j & 2) == 0 ? a[k2] : b[k2];
					p[i] = a[i]; q[i] = b[i];
					gl.Vertex3fv(p);
					gl.Vertex3fv(q);
				}
			gl.End();
		}

		/// <summary>Red, green and blue axes at the model origin, a tenth of the model's size long.</summary>
		private void DrawOrigin()
		{
			// 10/scaleTo100 model units become 10 scaled units, a tenth of the 100-unit diagonal.
			float l = 10 / scaleTo100;
			gl.Begin(gl.LINES);
			gl.Color3ub(255, 0, 0); gl.Vertex3f(0, 0, 0); gl.Vertex3f(l, 0, 0);
			gl.Color3ub(0, 160, 0); gl.Vertex3f(0, 0, 0); gl.Vertex3f(0, l, 0);
			gl.Color3ub(0, 0, 255); gl.Vertex3f(0, 0, 0); gl.Vertex3f(0, 0, l);
			gl.End();
		}

		/// <summary>The model axes as the camera sees them, at the lower left.</summary>
		private void DrawUcsIcon()
		{
			string[] names = { "X", "Y", "Z" };
			byte[,] colors = { { 255, 0, 0 }, { 0, 160, 0 }, { 0, 0, 255 } };
			for (int i = 0; i < 3; i++)
			{
				float[] v = new float[3];
				v[i] = 1;
				// Only x and y of the turned axis are used, so an axis pointing at the viewer
				// shrinks to a dot.
				float[] s = ViewDirection(v);
				// The icon is centred at (40, 40) pixels with arms up to 30 pixels long.
				float x = 40 + 30 * s[0], y = 40 + 30 * s[1];
				gl.Color3ub(colors[i, 0], colors[i, 1], colors[i, 2]);
				gl.Begin(gl.LINES);
				gl.Vertex3f(40, 40, zLabels);
				gl.Vertex3f(x, y, zLabels);
				gl.End();
				DrawText((int)x + 2, (int)y + 2, names[i]);
			}
		}

		/// <summary>A model direction turned as the scene is: -90 degrees about X, then the camera rotation.</summary>
		private float[] ViewDirection(float[] v)
		{
			// (x, y, z) turned -90 degrees about X becomes (x, z, -y), matching gl.Rotatef(-90, 1,
			// 0, 0) in DrawScene.
			float[] r = { v[0], v[2], -v[1] };
			Vector a = new Vector(rotAxis.x, rotAxis.y, rotAxis.z);
			a.Normalize();
			float[] k = { a.x, a.y, a.z };
			float c = (float)Math.Cos(rotAngle), s = (float)Math.Sin(rotAngle);
			float[] kxr = Vector.Cross(k, r);
			float kr = Vector.Dot(k, r);
			// Rodrigues' formula r·cos + (k × r)·sin + k(k·r)(1 - cos) turns r by rotAngle about
			// the unit axis k, as gl.Rotatef does.
			return new float[] { r[0] * c + kxr[0] * s + k[0] * kr * (1 - c), r[1] * c + kxr[1] * s + k[1] * kr * (1 - c), r[2] * c + kxr[2] * s + k[2] * kr * (1 - c) };
		}

		/// <summary>Projection and shading modes at the upper left.</summary>
		private void DrawLegend()
		{
			gl.Color3ub(0, 0, 0);
			// The enum names print as text, such as "Parallel, Shaded".
			DrawText(6, (int)viewportRect.Height - 16, projectionMode + ", " + shadingMode);
		}
		#endregion

		#region Mouse
		public void SetZoomCursor() { Cursor = Cursors.SizeNS; }
		public void SetPanCursor() { Cursor = Cursors.SizeAll; }
		public void SetRotateCursor() { Cursor = Cursors.Hand; }

		/// <summary>Starts the view action whose button is down, unless a subclass has started a selection.</summary>
		protected override void OnMouseDown(MouseEventArgs e)
		{
			MakeRenderingContextCurrent();
			// Only a left press with no action running starts a view action; if no button flag is
			// set, action stays None but the points are still recorded.
			if (action == actionType.None && e.Button == MouseButtons.Left)
			{
				// ZoomWindow takes precedence over Rotate, Pan and Zoom when several flags are
				// set.
				if (zoomWindowButtonDown) action = actionType.ZoomWindow;
				else if (rotateButtonDown) action = actionType.Rotate;
				else if (panButtonDown) action = actionType.Pan;
				else if (zoomButtonDown) action = actionType.Zoom;
				curPoint.x = lastPoint.x = e.X;
				curPoint.y = lastPoint.y = e.Y;
			}
			base.OnMouseDown(e);
		}

		protected override void OnMouseMove(MouseEventArgs e)
		{
			switch (action)
			{
				case actionType.Rotate:
					curPoint.x = e.X; curPoint.y = e.Y;
					// curPoint must be set before UpdateCameraQuat and lastPoint after it, since
					// the turn follows their difference.
					UpdateCameraQuat(true);
					lastPoint.x = e.X; lastPoint.y = e.Y;
					Invalidate();
					break;
				case actionType.Pan:
					// the model follows the mouse
					float mapScale = zoomRect.Height / viewportRect.Height;
					zoomRectCenter.X += (e.X - lastPoint.x) * mapScale;
					zoomRectCenter.Y -= (e.Y - lastPoint.y) * mapScale;
					lastPoint.x = e.X; lastPoint.y = e.Y;
					Invalidate();
					break;
				case actionType.Zoom:
					// The vertical drag in pixels is the zoom delta: 10 pixels down gives a factor
					// of 1.05, zooming out; Zoom itself invalidates.
					Zoom((int)(e.Y - lastPoint.y));
					lastPoint.x = e.X; lastPoint.y = e.Y;
					break;
				case actionType.ZoomWindow:
					curPoint.x = e.X; curPoint.y = e.Y;
					// Only the rubber band moves; the zoom happens on release.
					SelectionBoxOnStatusBar();
					Invalidate();
					break;
			}
			base.OnMouseMove(e);
		}

		protected override void OnMouseUp(MouseEventArgs e)
		{
			// A box of 2 pixels or less on either side counts as a click and is ignored; y values
			// are flipped to the overlay's upward y before ZoomWindow.
			if (action == actionType.ZoomWindow && Math.Abs(curPoint.x - lastPoint.x) > 2 && Math.Abs(curPoint.y - lastPoint.y) > 2)
				ZoomWindow(lastPoint.x, Height - lastPoint.y, curPoint.x, Height - curPoint.y);
			// Every release ends the action, including any selection a subclass started.
			action = actionType.None;
			Invalidate();
			base.OnMouseUp(e);
		}
		#endregion
	}
}
