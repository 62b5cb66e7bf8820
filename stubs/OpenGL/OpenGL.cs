// Stand-in for the Windows OpenGL binding (opengl32/glu32/WGL/GDI): hands on to Mesa (libGL.so.1, libGLU.so.1); the wgl/Windows context calls are done with GLX on the X11 window.
using System;
using System.Collections.Generic;
using System.Runtime.InteropServices;

namespace OpenGL
{
	public class gl
	{
		const string L = "libGL.so.1";
		// primitives
		public const int POINTS = 0, LINES = 1, LINE_LOOP = 2, LINE_STRIP = 3, TRIANGLES = 4, QUADS = 7, POLYGON = 9;
		public const int GL_LINE_LOOP = 2, GL_LINE_STRIP = 3, GL_TRIANGLES = 4, GL_QUADS = 7, GL_POLYGON = 9;
		// buffers, capabilities
		public const int COLOR_BUFFER_BIT = 0x4000, DEPTH_BUFFER_BIT = 0x100, GL_STENCIL_BUFFER_BIT = 0x400;
		public const int BLEND = 0x0BE2, CULL_FACE = 0x0B44, DEPTH_TEST = 0x0B71, LIGHTING = 0x0B50, LINE_STIPPLE = 0x0B24, LIGHT0 = 0x4000,
			COLOR_MATERIAL = 0x0B57, NORMALIZE = 0x0BA1, TEXTURE_2D = 0x0DE1, POLYGON_OFFSET_FILL = 0x8037;
		public const int GL_BLEND = 0x0BE2, GL_CULL_FACE = 0x0B44, GL_DEPTH_TEST = 0x0B71, GL_LIGHTING = 0x0B50, GL_LINE_STIPPLE = 0x0B24,
			GL_STENCIL_TEST = 0x0B90, GL_TEXTURE_2D = 0x0DE1;
		public const int FRONT = 0x0404, BACK = 0x0405, FRONT_AND_BACK = 0x0408, FILL = 0x1B02, LINE = 0x1B01;
		public const int GL_FRONT = 0x0404, GL_FILL = 0x1B02;
		public const int MODELVIEW = 0x1700, PROJECTION = 0x1701, GL_MODELVIEW = 0x1700;
		public const int SRC_ALPHA = 0x0302, ONE_MINUS_SRC_ALPHA = 0x0303, GL_SRC_ALPHA = 0x0302, GL_ONE_MINUS_SRC_ALPHA = 0x0303;
		public const int RENDER = 0x1C00, SELECT = 0x1C02, COMPILE = 0x1300, GL_COMPILE = 0x1300;
		public const int PACK_ALIGNMENT = 0x0D05, UNPACK_ALIGNMENT = 0x0CF5, RGB = 0x1907, UNSIGNED_BYTE = 0x1401, GL_UNSIGNED_BYTE = 0x1401,
			GL_BGR = 0x80E0, GL_RGB8 = 0x8051, BITMAP = 0x1A00;
		public const int GL_ALWAYS = 0x0207, GL_EQUAL = 0x0202, LEQUAL = 0x0203, GL_KEEP = 0x1E00, GL_REPLACE = 0x1E01;
		public const int GL_TEXTURE_MAG_FILTER = 0x2800, GL_TEXTURE_MIN_FILTER = 0x2801, GL_LINEAR = 0x2601;
		public const int AMBIENT = 0x1200, DIFFUSE = 0x1201, SPECULAR = 0x1202, POSITION = 0x1203, SHININESS = 0x1601, AMBIENT_AND_DIFFUSE = 0x1602,
			LIGHT_MODEL_TWO_SIDE = 0x0B52, SMOOTH = 0x1D01;
		public const int GLU_LINE = 100011;
		// pixel format flags (Windows PIXELFORMATDESCRIPTOR)
		public const int PFD_DOUBLEBUFFER = 1, PFD_DRAW_TO_WINDOW = 4, PFD_DRAW_TO_BITMAP = 8, PFD_SUPPORT_OPENGL = 0x20, PFD_TYPE_RGBA = 0;

		[DllImport(L, EntryPoint = "glBegin")] public static extern void Begin(uint mode);
		[DllImport(L, EntryPoint = "glEnd")] public static extern void End();
		[DllImport(L, EntryPoint = "glBindTexture")] public static extern void BindTexture(uint target, uint texture);
		[DllImport(L, EntryPoint = "glTexImage2D")] public static extern void TexImage2D(uint target, int level, int internalFormat, int width, int height, int border, uint format, uint type, IntPtr pixels);
		[DllImport(L, EntryPoint = "glTexParameteri")] public static extern void TexParameteri(uint target, uint pname, int param);
		[DllImport(L, EntryPoint = "glTexCoord2f")] public static extern void TexCoord2f(float s, float t);
		[DllImport(L, EntryPoint = "glGenTextures")] public static extern void GenTextures(int n, uint[] textures);
		[DllImport(L, EntryPoint = "glBlendFunc")] public static extern void BlendFunc(uint sfactor, uint dfactor);
		[DllImport(L, EntryPoint = "glClear")] public static extern void Clear(uint mask);
		[DllImport(L, EntryPoint = "glClearColor")] public static extern void ClearColor(float r, float g, float b, float a);
		[DllImport(L, EntryPoint = "glEnable")] public static extern void Enable(uint cap);
		[DllImport(L, EntryPoint = "glDisable")] public static extern void Disable(uint cap);
		[DllImport(L, EntryPoint = "glPolygonMode")] public static extern void PolygonMode(uint face, uint mode);
		[DllImport(L, EntryPoint = "glPolygonOffset")] public static extern void PolygonOffset(float factor, float units);
		[DllImport(L, EntryPoint = "glDepthFunc")] public static extern void DepthFunc(uint func);
		[DllImport(L, EntryPoint = "glShadeModel")] public static extern void ShadeModel(uint mode);
		[DllImport(L, EntryPoint = "glCallList")] public static extern void CallList(uint list);
		[DllImport(L, EntryPoint = "glGenLists")] public static extern uint GenLists(int range);
		[DllImport(L, EntryPoint = "glNewList")] public static extern void NewList(uint list, uint mode);
		[DllImport(L, EntryPoint = "glEndList")] public static extern void EndList();
		[DllImport(L, EntryPoint = "glDeleteLists")] public static extern void DeleteLists(uint list, int range);
		[DllImport(L, EntryPoint = "glColor3ub")] public static extern void Color3ub(byte r, byte g, byte b);
		[DllImport(L, EntryPoint = "glColor4ub")] public static extern void Color4ub(byte r, byte g, byte b, byte a);
		[DllImport(L, EntryPoint = "glColor4f")] public static extern void Color4f(float r, float g, float b, float a);
		[DllImport(L, EntryPoint = "glColorMask")] public static extern void ColorMask(bool r, bool g, bool b, bool a);
		[DllImport(L, EntryPoint = "glInitNames")] public static extern void InitNames();
		[DllImport(L, EntryPoint = "glPushName")] public static extern void PushName(uint name);
		[DllImport(L, EntryPoint = "glLoadName")] public static extern void LoadName(uint name);
		// The array is passed as a pointer to its own memory (the caller pins it until RenderMode(RENDER)).
		[DllImport(L, EntryPoint = "glSelectBuffer")] static extern void SelectBuffer(int size, IntPtr buffer);
		public static void SelectBuffer(int size, int[] buffer) { SelectBuffer(size, Marshal.UnsafeAddrOfPinnedArrayElement(buffer, 0)); }
		[DllImport(L, EntryPoint = "glRenderMode")] public static extern int RenderMode(uint mode);
		[DllImport(L, EntryPoint = "glLineStipple")] public static extern void LineStipple(int factor, ushort pattern);
		[DllImport(L, EntryPoint = "glLineWidth")] public static extern void LineWidth(float width);
		[DllImport(L, EntryPoint = "glPointSize")] public static extern void PointSize(float size);
		[DllImport(L, EntryPoint = "glLoadIdentity")] public static extern void LoadIdentity();
		[DllImport(L, EntryPoint = "glMatrixMode")] public static extern void MatrixMode(uint mode);
		[DllImport(L, EntryPoint = "glMultMatrixf")] public static extern void MultMatrixf(float[] m);
		[DllImport(L, EntryPoint = "glPushMatrix")] public static extern void PushMatrix();
		[DllImport(L, EntryPoint = "glPopMatrix")] public static extern void PopMatrix();
		[DllImport(L, EntryPoint = "glRotatef")] public static extern void Rotatef(float angle, float x, float y, float z);
		[DllImport(L, EntryPoint = "glScalef")] public static extern void Scalef(float x, float y, float z);
		[DllImport(L, EntryPoint = "glTranslatef")] public static extern void Translatef(float x, float y, float z);
		[DllImport(L, EntryPoint = "glOrtho")] public static extern void Ortho(double l, double r, double b, double t, double n, double f);
		[DllImport(L, EntryPoint = "glViewport")] public static extern void Viewport(int x, int y, int w, int h);
		[DllImport(L, EntryPoint = "glNormal3f")] public static extern void Normal3f(float x, float y, float z);
		[DllImport(L, EntryPoint = "glNormal3fv")] public static extern void Normal3fv(float[] v);
		[DllImport(L, EntryPoint = "glLightfv")] public static extern void Lightfv(uint light, uint pname, float[] v);
		[DllImport(L, EntryPoint = "glLightModeli")] public static extern void LightModeli(uint pname, int param);
		[DllImport(L, EntryPoint = "glMaterialfv")] public static extern void Materialfv(uint face, uint pname, float[] v);
		[DllImport(L, EntryPoint = "glMateriali")] public static extern void Materiali(uint face, uint pname, int param);
		[DllImport(L, EntryPoint = "glColorMaterial")] public static extern void ColorMaterial(uint face, uint mode);
		[DllImport(L, EntryPoint = "glPixelStorei")] public static extern void PixelStorei(uint pname, int param);
		[DllImport(L, EntryPoint = "glReadBuffer")] public static extern void ReadBuffer(uint mode);
		[DllImport(L, EntryPoint = "glReadPixels")] public static extern void ReadPixels(int x, int y, int w, int h, uint format, uint type, byte[] data);
		[DllImport(L, EntryPoint = "glRasterPos3f")] public static extern void RasterPos3f(float x, float y, float z);
		[DllImport(L, EntryPoint = "glBitmap")] public static extern void Bitmap(int w, int h, float xorig, float yorig, float xmove, float ymove, byte[] bitmap);
		[DllImport(L, EntryPoint = "glListBase")] public static extern void ListBase(uint listBase);
		[DllImport(L, EntryPoint = "glCallLists")] public static extern void CallLists(int n, uint type, byte[] lists);
		[DllImport(L, EntryPoint = "glStencilFunc")] public static extern void StencilFunc(uint func, int reference, uint mask);
		[DllImport(L, EntryPoint = "glStencilOp")] public static extern void StencilOp(uint fail, uint zfail, uint zpass);
		[DllImport(L, EntryPoint = "glVertex3f")] public static extern void Vertex3f(float x, float y, float z);
		[DllImport(L, EntryPoint = "glVertex3fv")] public static extern void Vertex3fv(float[] v);
		[DllImport(L, EntryPoint = "glVertex3i")] public static extern void Vertex3i(int x, int y, int z);
		[DllImport(L, EntryPoint = "glGetDoublev")] public static extern void GetDoublev(uint pname, double[] data);
		[DllImport(L, EntryPoint = "glGetIntegerv")] public static extern void GetIntegerv(uint pname, int[] data);
		public const int MODELVIEW_MATRIX = 0x0BA6, PROJECTION_MATRIX = 0x0BA7, VIEWPORT = 0x0BA2;
	}

	public class glu
	{
		const string L = "libGLU.so.1";
		public const int FILL = 100012, GLU_FILL = 100012, GLU_LINE = 100011;

		[DllImport(L, EntryPoint = "gluNewQuadric")] public static extern IntPtr NewQuadric();
		[DllImport(L, EntryPoint = "gluDeleteQuadric")] public static extern void DeleteQuadric(IntPtr quad);
		[DllImport(L, EntryPoint = "gluQuadricDrawStyle")] public static extern void QuadricDrawStyle(IntPtr quad, uint draw);
		[DllImport(L, EntryPoint = "gluSphere")] public static extern void Sphere(IntPtr quad, double radius, int slices, int stacks);
		[DllImport(L, EntryPoint = "gluCylinder")] public static extern void Cylinder(IntPtr quad, double baseRadius, double topRadius, double height, int slices, int stacks);
		[DllImport(L, EntryPoint = "gluDisk")] public static extern void Disk(IntPtr quad, double inner, double outer, int slices, int loops);
		[DllImport(L, EntryPoint = "gluPickMatrix")] public static extern void PickMatrix(double x, double y, double width, double height, int[] viewport);
		[DllImport(L, EntryPoint = "gluPerspective")] public static extern void Perspective(double fovy, double aspect, double zNear, double zFar);
		[DllImport(L, EntryPoint = "gluProject")] public static extern int Project(double objX, double objY, double objZ, double[] model, double[] proj, int[] view, out double winX, out double winY, out double winZ);
	}

	/// <summary>Win32's PIXELFORMATDESCRIPTOR: the fields the callers fill.</summary>
	public class PixelFormatDescriptor
	{
		public short nSize = 40, nVersion = 1;
		public int dwFlags = gl.PFD_DRAW_TO_WINDOW | gl.PFD_SUPPORT_OPENGL | gl.PFD_DOUBLEBUFFER;
		public byte PixelType = gl.PFD_TYPE_RGBA, ColorBits = 24, DepthBits = 24, StencilBits = 8;
	}

	/// <summary>GDI pixel formats over GLX visuals. An hdc is an X drawable id (under Mono, Control.Handle of a window).</summary>
	public class Windows
	{
		internal static IntPtr display;
		/// <summary>The lock Mono's X11 driver holds around its own calls on the display; GLX calls on it
		/// from the window threads take it too, as Xlib may not be entered from two threads at once.</summary>
		internal static object xlibLock;
		internal static int screen;
		internal static readonly List<IntPtr> visuals = new List<IntPtr>();
		internal static readonly Dictionary<int, IntPtr> formats = new Dictionary<int, IntPtr>();

		internal static IntPtr Display
		{
			get
			{
				if (display == IntPtr.Zero)
				{
					// Mono's WinForms X11 driver holds the display connection its windows live on.
					Type x11 = typeof(System.Windows.Forms.Form).Assembly.GetType("System.Windows.Forms.XplatUIX11");
					const System.Reflection.BindingFlags f = System.Reflection.BindingFlags.Static | System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Public;
					display = (IntPtr)x11.GetField("DisplayHandle", f).GetValue(null);
					screen = (int)x11.GetField("ScreenNo", f).GetValue(null);
					xlibLock = x11.GetField("XlibLock", f).GetValue(null);
				}
				return display;
			}
		}

		/// <summary>Returns a pixel format number (1-based) for the drawable: its own visual when that one
		/// suits OpenGL with the requested depth and stencil, else the visual glXChooseVisual picks.</summary>
		public static int ChoosePixelFormat(int hdc, PixelFormatDescriptor pfd)
		{
			IntPtr dpy = Display, vi = IntPtr.Zero;
			lock (xlibLock)
			{
				IntPtr attrs = Marshal.AllocHGlobal(256);
				try
				{
					if (XGetWindowAttributes(dpy, (IntPtr)hdc, attrs) != 0)
					{
						// XWindowAttributes: six ints, then the Visual*
						IntPtr templ = Marshal.AllocHGlobal(64);
						Marshal.WriteInt64(templ, 8, (long)XVisualIDFromVisual(Marshal.ReadIntPtr(attrs, 24)));
						int n;
						vi = XGetVisualInfo(dpy, 1 /* VisualIDMask */, templ, out n);
						Marshal.FreeHGlobal(templ);
						if (vi != IntPtr.Zero && !Suits(dpy, vi, pfd)) { XFree(vi); vi = IntPtr.Zero; }
					}
				}
				finally { Marshal.FreeHGlobal(attrs); }
				if (vi == IntPtr.Zero)
				{
					// Asks for 8 bits each of red, green and blue whatever pfd.ColorBits holds,
					// while Win32's ChoosePixelFormat matches the requested colour bits.
					List<int> a = new List<int> { 4 /* GLX_RGBA */, 8, 8, 9, 8, 10, 8, 12, pfd.DepthBits, 13, pfd.StencilBits };
					if ((pfd.dwFlags & gl.PFD_DOUBLEBUFFER) != 0) a.Add(5);
					a.Add(0);
					vi = glXChooseVisual(dpy, screen, a.ToArray());
					if (vi == IntPtr.Zero) return 0;
				}
				// Each call appends a visual and returns a new number, even for the same drawable
				// and descriptor, while Win32 returns an index into the device's fixed list of
				// formats, so repeating a request gives the same number there.
				visuals.Add(vi);
				return visuals.Count;
			}
		}

		static bool Suits(IntPtr dpy, IntPtr vi, PixelFormatDescriptor pfd)
		{
			int useGL, rgba, dbl, depth, stencil;
			glXGetConfig(dpy, vi, 1, out useGL); glXGetConfig(dpy, vi, 4, out rgba); glXGetConfig(dpy, vi, 5, out dbl);
			glXGetConfig(dpy, vi, 12, out depth); glXGetConfig(dpy, vi, 13, out stencil);
			return useGL != 0 && rgba != 0 && (dbl != 0) == ((pfd.dwFlags & gl.PFD_DOUBLEBUFFER) != 0)
				&& depth >= pfd.DepthBits && stencil >= pfd.StencilBits;
		}

		public static bool SetPixelFormat(int hdc, int format, PixelFormatDescriptor pfd)
		{
			if (format < 1 || format > visuals.Count) return false;
			// Setting a format again on the same drawable replaces the earlier one here, while
			// Win32 lets a window's pixel format be set only once.
			formats[hdc] = visuals[format - 1];
			return true;
		}

		public static bool SwapBuffers(int hdc)
		{
			lock (xlibLock) glXSwapBuffers(Display, (IntPtr)hdc);
			// Returns true whatever the swap does, while GDI's SwapBuffers returns FALSE when it
			// fails.
			return true;
		}

		[DllImport("libX11.so.6")] static extern int XGetWindowAttributes(IntPtr dpy, IntPtr w, IntPtr attrs);
		[DllImport("libX11.so.6")] static extern IntPtr XVisualIDFromVisual(IntPtr visual);
		[DllImport("libX11.so.6")] static extern IntPtr XGetVisualInfo(IntPtr dpy, long mask, IntPtr template, out int n);
		[DllImport("libX11.so.6")] static extern int XFree(IntPtr data);
		[DllImport("libGL.so.1")] static extern IntPtr glXChooseVisual(IntPtr dpy, int screen, int[] attribs);
		[DllImport("libGL.so.1")] static extern int glXGetConfig(IntPtr dpy, IntPtr vi, int attrib, out int value);
		[DllImport("libGL.so.1")] static extern void glXSwapBuffers(IntPtr dpy, IntPtr drawable);
	}

	/// <summary>WGL rendering contexts over GLX contexts; a context handle is a small number.</summary>
	public class wgl
	{
		static readonly List<IntPtr> contexts = new List<IntPtr> { IntPtr.Zero };

		/// <summary>A direct GLX context for the pixel format set on the drawable; it shares display lists and
		/// textures with the contexts made before it.</summary>
		public static int CreateContext(int hdc)
		{
			IntPtr vi;
			if (!Windows.formats.TryGetValue(hdc, out vi)) return 0;
			IntPtr share = IntPtr.Zero;
			// Sharing happens on its own here; wglCreateContext shares nothing until wglShareLists
			// is called.
			foreach (IntPtr c in contexts) if (c != IntPtr.Zero) { share = c; break; }
			IntPtr ctx;
			lock (Windows.xlibLock) ctx = glXCreateContext(Windows.Display, vi, share, true);
			if (ctx == IntPtr.Zero) return 0;
			contexts.Add(ctx);
			return contexts.Count - 1;
		}

		public static bool MakeCurrent(int hdc, int hglrc)
		{
			lock (Windows.xlibLock)
			{
				// Any handle that is not a live context releases the current one and returns
				// glXMakeCurrent's result, while wglMakeCurrent fails on an invalid handle and
				// releases only for a null one.
				if (hglrc <= 0 || hglrc >= contexts.Count || contexts[hglrc] == IntPtr.Zero)
					return glXMakeCurrent(Windows.Display, IntPtr.Zero, IntPtr.Zero);
				return glXMakeCurrent(Windows.Display, (IntPtr)hdc, contexts[hglrc]);
			}
		}

		public static bool DeleteContext(int hglrc)
		{
			if (hglrc <= 0 || hglrc >= contexts.Count || contexts[hglrc] == IntPtr.Zero) return false;
			lock (Windows.xlibLock)
			{
				if (glXGetCurrentContext() == contexts[hglrc]) glXMakeCurrent(Windows.Display, IntPtr.Zero, IntPtr.Zero);
				glXDestroyContext(Windows.Display, contexts[hglrc]);
			}
			contexts[hglrc] = IntPtr.Zero;
			return true;
		}

		[DllImport("libGL.so.1")] static extern IntPtr glXCreateContext(IntPtr dpy, IntPtr vi, IntPtr share, bool direct);
		[DllImport("libGL.so.1")] static extern bool glXMakeCurrent(IntPtr dpy, IntPtr drawable, IntPtr ctx);
		[DllImport("libGL.so.1")] static extern IntPtr glXGetCurrentContext();
		[DllImport("libGL.so.1")] static extern void glXDestroyContext(IntPtr dpy, IntPtr ctx);
	}
}
