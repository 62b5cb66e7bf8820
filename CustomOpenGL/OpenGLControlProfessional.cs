using System;
using System.Windows.Forms;
using System.Drawing;
using openglFramework;
using openglFramework.Geometry;
using OpenGL;

namespace CustomOpenGL
{
	/// <summary>
	/// OpenGL control with shadows, bitmap backgrounds and off screen rendering.
	/// </summary>
	public class OpenGLControlProfessional : CustomOpenGL.OpenGLControlStandard
	{
		//override any variables that need to be changed here
		protected int transparencyAmount = 40; //from 0 to 100
		protected Color defaultIXLATOColor = Color.YellowGreen;
		//the name of the file at the assembly resource level
		protected Texture backgroundTexture = new Texture(@"Textures.background.tif",Texture.sourceType.Resources);
		/// <summary>
		/// Sixteen floats in OpenGL column-major order for MultMatrixf. OpenGLSetup refills it, so
		/// the offscreen context gets it too.
		/// </summary>
		private float []shadowMatrix = new float[16];

		public OpenGLControlProfessional()
		{
		}

		#region DrawLoop
		protected override void OpenGLSetup()
		{
			base.OpenGLSetup();		//do whatever is required by the base control
			//modify below

			float []lightPos = {0.0f, 100.0f, 0.0f, 0.0f};
			// All three points have y = -50, so the shadow plane is y = -50. The light has w = 0,
			// so it is directional and shines straight along y.
			float [,]polygon = {{-100.0f, -50.0f, -100.0f},
							    {-100.0f, -50.0f, 100.0f},
							    {100.0f, -50.0f, 100.0f}};
			// With these inputs the plane is y + 50 = 0 and d = 100. The matrix keeps x and z and
			// maps every y to -5000/100 = -50.
			MakeShadowMatrix(polygon,lightPos, ref shadowMatrix);

			// This runs again for each new rendering context. A texture loaded in one context does
			// not exist in another.
			backgroundTexture.Load();
		}
		#endregion

		#region Properties
		/// <summary>
		/// The value is not clamped. DrawShadow divides it by 100 for alpha, so 40 gives 0.4.
		/// </summary>
		public int TransparencyAmount
		{
			get
			{
				return transparencyAmount;
			}
			set
			{
				transparencyAmount = value;
				this.Invalidate();
			}
		}

		public System.Drawing.Color DefaultIXLATOColor
		{
			get
			{
				return defaultIXLATOColor;
			}
			set
			{
				defaultIXLATOColor = value;
			}
		}
		#endregion

		public void NewBackgroundBitmap(string filename)
		{
			// OpenGLSetup loads backgroundTexture again, so a picture from disk also reaches
			// offscreen contexts.
			backgroundTexture = new Texture(filename,Texture.sourceType.Disk);
			backgroundTexture.Load();
			this.Invalidate();
		}

		/// <summary>
		/// The transparent shadow needs a stencil buffer. Without stencil bits, the shadow falls
		/// back to opaque grey 63,63,63.
		/// </summary>
		protected override void DrawShadow()
		{
			//modify this method in the following manner
			//for every static set the color to shadow color
			//and then do the drawing
			bool localTransparency = ((shadowMode == shadowType.Transparent)&&(stencilBits>0));

			OpenGL.gl.Color3ub(63,63,63);

			if(localTransparency)
			{
				// First pass: write 1 into the stencil wherever the flattened model lands. Colour
				// writes are off, so nothing shows yet.
				OpenGL.gl.Enable(gl.GL_STENCIL_TEST);
				OpenGL.gl.Clear(gl.GL_STENCIL_BUFFER_BIT);
				OpenGL.gl.StencilFunc(gl.GL_ALWAYS, 1, 1);//(op, ref, mask)
				OpenGL.gl.StencilOp(gl.GL_REPLACE, gl.GL_REPLACE, gl.GL_REPLACE);//(sfail, dpfail, dppass)

				OpenGL.gl.ColorMask(false, false, false, false);
				OpenGL.gl.Color3ub(0,0,0);
			}

			// The projection can reverse the winding, so culling would drop faces. The flat shadow
			// would also lose depth tests against the background.
			OpenGL.gl.Disable(gl.GL_CULL_FACE);
			OpenGL.gl.Disable(gl.GL_DEPTH_TEST);
			OpenGL.gl.Disable(gl.GL_LIGHTING);

			OpenGL.gl.PushMatrix();
			// OpenGL applies the matrix pushed first to vertices last. The model is posed by the
			// steps below and only then flattened onto the plane.
			OpenGL.gl.MultMatrixf(shadowMatrix);

			OpenGL.gl.Rotatef(MU.radToDeg(rotAngle), rotAxis.x, rotAxis.y, rotAxis.z);
			OpenGL.gl.Rotatef(-90, 1.0f, 0.0f, 0.0f);

			CenterTheModel();
			OpenGL.gl.Scalef(scaleTo100,scaleTo100,scaleTo100);
			//now draw the static custom entities
			foreach(CustomEntity tempEntity in entities)
			{
				tempEntity.DrawForShadow();
			}

			OpenGL.gl.PopMatrix();

			if(localTransparency)
			{
				// Second pass: one large dark quad, kept only where the stencil holds 1.
				OpenGL.gl.ColorMask(true, true, true, true);
				OpenGL.gl.StencilFunc(gl.GL_EQUAL, 1, 1);  	// We draw only where the stencil is 1
															// (I.e. where the primitive was drawn)
				OpenGL.gl.StencilOp(gl.GL_KEEP, gl.GL_KEEP, gl.GL_KEEP);  // Don't change stencil buffer
				OpenGL.gl.Enable(gl.GL_BLEND);   // we are going to blend with the framebuffer. (shadow over the background)
												// Enable blending.
				OpenGL.gl.BlendFunc(gl.GL_SRC_ALPHA, gl.GL_ONE_MINUS_SRC_ALPHA);   // Set The Blending Function For Translucency
				// Black at transparencyAmount/100 alpha darkens the background instead of hiding
				// it.
				OpenGL.gl.Color4f(0.0f, 0.0f, 0.0f, transparencyAmount/100f);

				// Render the filled polygon that merely masks the shadowed parts of the scene.
				OpenGL.gl.PolygonMode(gl.GL_FRONT, gl.GL_FILL);   // render with filling
				OpenGL.gl.Begin(gl.GL_POLYGON);      // render a quadrilateral

				// The quad is drawn after PopMatrix, so the shadow matrix does not apply to it.
				// The stencil trims it to the shadow's shape.
				OpenGL.gl.Vertex3f(-10000.0f, -10000.0f, 0.0f);
				OpenGL.gl.Vertex3f(10000.0f,	-10000.0f, 0.0f);
				OpenGL.gl.Vertex3f(10000.0f,	 10000.0f, 0.0f);
				OpenGL.gl.Vertex3f(-10000.0f,	 10000.0f, 0.0f);
            	OpenGL.gl.End();

				OpenGL.gl.Disable(gl.GL_BLEND);
				OpenGL.gl.Disable(gl.GL_STENCIL_TEST);
			}

			// Only depth testing is restored. Culling and lighting stay off for whatever draws
			// next.
			OpenGL.gl.Enable(gl.GL_DEPTH_TEST);
		}

		/// <summary>
		/// Builds d·I − L·Pᵀ, where P is the plane through the three points and L is the light. d =
		/// P·L. If d is 0, the light lies in the plane and the matrix collapses.
		/// </summary>
		private void MakeShadowMatrix(float [,]points, float []lightPos, ref float []destMat)
		{
			float []planeCoeff = new float[4];
			float []dot = new float[4];

			// Find the plane equation coefficients
			// Find the first three coefficients the same way we
			// find a normal.
			CalcNormal(points, planeCoeff);

			// Find the last coefficient by back substitutions
			planeCoeff[3] = -(planeCoeff[0]*points[2,0] + planeCoeff[1]*points[2,1] + planeCoeff[2]*points[2,2]);

			// Dot product of plane and light position
			dot[0] = planeCoeff[0] * lightPos[0];
			dot[1] = planeCoeff[1] * lightPos[1];
			dot[2] = planeCoeff[2] * lightPos[2];
			dot[3] = planeCoeff[3] * lightPos[3];

			float d = dot[0] + dot[1] + dot[2] + dot[3];
			// Now do the projection
			// First column
			destMat[0] =  d - lightPos[0] * planeCoeff[0];
			destMat[4] =  0.0f - lightPos[0] * planeCoeff[1];
			destMat[8] =  0.0f - lightPos[0] * planeCoeff[2];
			destMat[12] = 0.0f - lightPos[0] * planeCoeff[3];

			// Second column
			destMat[1] =  0.0f - lightPos[1] * planeCoeff[0];
			destMat[5] =  d - lightPos[1] * planeCoeff[1];
			destMat[9] =  0.0f - lightPos[1] * planeCoeff[2];
			destMat[13] = 0.0f - lightPos[1] * planeCoeff[3];

			// Third Column
			destMat[2] =  0.0f - lightPos[2] * planeCoeff[0];
			destMat[6] =  0.0f - lightPos[2] * planeCoeff[1];
			destMat[10] = d - lightPos[2] * planeCoeff[2];
			destMat[14] = 0.0f - lightPos[2] * planeCoeff[3];

			// Fourth Column
			destMat[3] =  0.0f - lightPos[3] * planeCoeff[0];
			destMat[7] =  0.0f - lightPos[3] * planeCoeff[1];
			destMat[11] = 0.0f - lightPos[3] * planeCoeff[2];
			destMat[15] = d - lightPos[3] * planeCoeff[3];
		}

		/// <summary>
		/// Only dest[0..2] is written; the caller fills dest[3]. Collinear points give a zero cross
		/// product.
		/// </summary>
		private void CalcNormal(float [,]p, float []dest)
		{
			Vector v1 = new Vector(0,0,0);
			Vector v2 = new Vector(0,0,0);

			v1.x = p[0,0] - p[1,0];
			v1.y = p[0,1] - p[1,1];
			v1.z = p[0,2] - p[1,2];

			v2.x = p[1,0] - p[2,0];
			v2.y = p[1,1] - p[2,1];
			v2.z = p[1,2] - p[2,2];

			Vector normal = Vector.Cross(v1,v2);
			normal.Normalize();
			dest[0] = normal.x;
			dest[1] = normal.y;
			dest[2] = normal.z;
		}

		protected override void DrawBackground()
		{
			if(backgroundMode == backgroundType.Bitmap)
			{
				//to make sure that the bitmap fits on the screen even when
				//it is rotated it should be made larger than the window
				//size and an extra two pixels at the edges
				int controlWidth = this.Width+2+2;
				int controlHeight = this.Height+2+2;
				int centerX = controlWidth/2;
				int centerY = controlHeight/2;

				// The square side is the larger of width and height, so the picture keeps its
				// aspect ratio and overflows the shorter side.
				int quadS = Math.Max(controlWidth,controlHeight);

				OpenGL.gl.MatrixMode(gl.GL_MODELVIEW);      //look at the modelview matrix
				OpenGL.gl.LoadIdentity();

				OpenGL.gl.Disable(gl.GL_LIGHTING);
				OpenGL.gl.Enable(gl.GL_TEXTURE_2D);
				OpenGL.gl.BindTexture(gl.GL_TEXTURE_2D, backgroundTexture.Name );

				OpenGL.gl.PolygonMode(gl.GL_FRONT, gl.GL_FILL);   // render with filling
				OpenGL.gl.Begin(gl.GL_QUADS);      // render a quadrilateral
					// White, so the vertex colour does not tint the texture.
					OpenGL.gl.Color3ub(255,255,255);
					OpenGL.gl.TexCoord2f(0.0f, 0.0f);
					OpenGL.gl.Vertex3f( (float)centerX - quadS/2, (float)centerY - quadS/2, zBackground ); // lower left corner
					OpenGL.gl.TexCoord2f(1.0f, 0.0f);
					OpenGL.gl.Vertex3f( (float)centerX + quadS/2, (float)centerY - quadS/2, zBackground ); // lower right corner
					OpenGL.gl.Color3ub(255,255,255);
					OpenGL.gl.TexCoord2f(1.0f, 1.0f);
					OpenGL.gl.Vertex3f((float)centerX + quadS/2, (float)centerY + quadS/2, zBackground ); // upper right corner
					OpenGL.gl.TexCoord2f(0.0f, 1.0f);
					OpenGL.gl.Vertex3f((float)centerX - quadS/2, (float)centerY + quadS/2, zBackground ); // upper left corner
				OpenGL.gl.End();

				// Lighting is left disabled.
				OpenGL.gl.Disable(gl.GL_TEXTURE_2D);
			}
			else
			{
				//call the base class function
				base.DrawBackground();
			}
		}

		/// <summary>
		/// Renders into a bitmap of the window size times scale, so scale 2 on 800x600 gives
		/// 1600x1200. whiteBackground turns off the background and the shadow. Labels are always
		/// drawn, and the bounding box and progress are always hidden.
		/// </summary>
		public void OffScreenRendering(out Bitmap bitmap, float scale, bool whiteBackground, bool showUcsIcon, bool showLegend)
		{
			this.Cursor = Cursors.WaitCursor;

			int scaledWidth = (int)(this.Width*scale);
			int scaledHeight = (int)(this.Height*scale);

			// This is allocated before the try, so the out parameter is set even when rendering
			// fails.
			bitmap = new Bitmap(scaledWidth,scaledHeight,System.Drawing.Imaging.PixelFormat.Format32bppArgb);
			Graphics graphics = Graphics.FromImage(bitmap);

			try
			{
				//create a suitable pixel format
				PixelFormatDescriptor pixelFormat = new PixelFormatDescriptor();
				// Draws into the GDI bitmap. Eight stencil bits are requested for the transparent
				// shadow pass.
				pixelFormat.dwFlags = gl.PFD_DRAW_TO_BITMAP | gl.PFD_SUPPORT_OPENGL;
				pixelFormat.PixelType = gl.PFD_TYPE_RGBA;
				pixelFormat.ColorBits = 32;
				pixelFormat.DepthBits = 16;
				pixelFormat.StencilBits = 8;

				//get the device context to the bitmap and
				//create a rendering context for it
				IntPtr hdc = graphics.GetHdc();

				int iPixelFormat = OpenGL.Windows.ChoosePixelFormat(hdc.ToInt32(),pixelFormat);
				OpenGL.Windows.SetPixelFormat(hdc.ToInt32(),iPixelFormat,pixelFormat);

				// A fresh context shares nothing with the window's. Setup, textures, fonts and
				// display lists must all be rebuilt in it below.
				int hglrcOffScreen = wgl.CreateContext(hdc.ToInt32());
				wgl.MakeCurrent(hdc.ToInt32(),hglrcOffScreen);

				// The display settings are saved here and put back after DrawScene.
				backgroundType tempBackground = backgroundMode;
				shadowType tempShadow = shadowMode;
				bool tempShowLabels = showLabels;
				bool tempShowLegend = this.showLegend;
				bool tempShowBoundingBox = showBoundingBox;
				bool tempShowUcsIcon = this.showUcsIcon;
				bool tempShowProgress = showProgress;
				if(whiteBackground)
				{
					backgroundMode = backgroundType.None;
					shadowMode = shadowType.None;
				}
				this.showLegend = showLegend;
				showLabels = true;

				showBoundingBox = false;
				this.showUcsIcon = showUcsIcon;
				showProgress = false;

				//init is called before DisplayList! this is important!
				OpenGLSetup();	//do whatever is required by this control

				//LoadTextures is called before UpdateDisplayLists! this is important!
				LoadTextures();

				//create a font for text
				FontMapping(scale,hdc);

				//when the offscreen rendering is happening, it won't be possible to
				//recreate the font, so a display list has to be created
				UpdateDisplayLists();

				hasFocus = true;
				welcomeCount = 0;

				// The zoom rectangle is in window pixels, so it grows with the image. Example:
				// centre (100,50) at scale 2 becomes (200,100). It is restored right after
				// drawing.
				SizeF oldZoomRectSize = new SizeF(zoomRect.Width,zoomRect.Height);
				PointF oldZoomRectCenter = zoomRectCenter;

				zoomRectCenter.X = zoomRectCenter.X * scale;
				zoomRectCenter.Y = zoomRectCenter.Y * scale;
				zoomRect.Width = zoomRect.Width*scale;
				zoomRect.Height = zoomRect.Height*scale;

				DrawScene(scale,false);

				zoomRectCenter = oldZoomRectCenter;
				zoomRect.Size = oldZoomRectSize;

				backgroundMode = tempBackground;
				shadowMode = tempShadow;
				showLabels = tempShowLabels;
				this.showLegend = tempShowLegend;
				showBoundingBox = tempShowBoundingBox;
				this.showUcsIcon = tempShowUcsIcon;
				showProgress = tempShowProgress;

				//redo the fonts for the window
				renderingContext.MakeCurrent();
				FontMapping(1,this.CreateGraphics().GetHdc());

				UpdateDisplayLists();

				//delete the offscreen rendering context
				wgl.DeleteContext(hglrcOffScreen);
				graphics.Dispose();

				//rotate image around X to resolve OpenGL's upside down image
				bitmap.RotateFlip(System.Drawing.RotateFlipType.Rotate180FlipX);

				this.Cursor = Cursors.Arrow;
			}
			catch(Exception e)
			{
				// Errors are shown, not rethrown. The caller still gets the bitmap allocated
				// above.
				System.Windows.Forms.MessageBox.Show(e.Message);
			}
			finally
			{
				this.Cursor = Cursors.Arrow;
			}
		}

		/// <summary>
		/// Same steps as the overload above, but every display option comes from the caller and is
		/// restored afterwards.
		/// </summary>
		public void OffScreenRendering(out Bitmap bitmap,
										float scale,
										backgroundType background,
										shadowType shadow,
										bool showUcsIcon,
										bool showOrigin,
										bool showBoundingBox,
										bool showLabels,
										bool showLegend,
										bool showProgress)
		{
			this.Cursor = Cursors.WaitCursor;

			int scaledWidth = (int)(this.Width*scale);
			int scaledHeight = (int)(this.Height*scale);

			bitmap = new Bitmap(scaledWidth,scaledHeight,System.Drawing.Imaging.PixelFormat.Format32bppArgb);
			Graphics graphics = Graphics.FromImage(bitmap);

			try
			{
				//create a suitable pixel format
				PixelFormatDescriptor pixelFormat = new PixelFormatDescriptor();
				pixelFormat.dwFlags = gl.PFD_DRAW_TO_BITMAP | gl.PFD_SUPPORT_OPENGL;
				pixelFormat.PixelType = gl.PFD_TYPE_RGBA;
				pixelFormat.ColorBits = 32;
				pixelFormat.DepthBits = 16;
				pixelFormat.StencilBits = 8;

				//get the device context to the bitmap and
				//create a rendering context for it
				IntPtr hdc = graphics.GetHdc();

				int iPixelFormat = OpenGL.Windows.ChoosePixelFormat(hdc.ToInt32(),pixelFormat);
				OpenGL.Windows.SetPixelFormat(hdc.ToInt32(),iPixelFormat,pixelFormat);

				int hglrcOffScreen = wgl.CreateContext(hdc.ToInt32());
				wgl.MakeCurrent(hdc.ToInt32(),hglrcOffScreen);

				backgroundType tempBackground = backgroundMode;
				shadowType tempShadow = shadowMode;

				bool tempShowUcsIcon = this.showUcsIcon;
				bool tempShowOrigin = this.showOrigin;
				bool tempShowBoundingBox = this.showBoundingBox;
				bool tempShowLabels = this.showLabels;
				bool tempShowLegend = this.showLegend;
				bool tempShowProgress = this.showProgress;

				backgroundMode = background;
				shadowMode = shadow;
				this.showUcsIcon = showUcsIcon;
				this.showOrigin = showOrigin;
				this.showBoundingBox = showBoundingBox;
				this.showLabels = showLabels;
				this.showLegend = showLegend;
				this.showProgress = showProgress;

				//init is called before DisplayList! this is important!
				OpenGLSetup();	//do whatever is required by this control

				//LoadTextures is called before UpdateDisplayLists! this is important!
				LoadTextures();

				//create a font for text
				FontMapping(scale,hdc);

				//when the offscreen rendering is happening, it won't be possible to
				//recreate the font, so a display list has to be created
				UpdateDisplayLists();

				hasFocus = true;
				welcomeCount = 0;

				SizeF oldZoomRectSize = new SizeF(zoomRect.Width,zoomRect.Height);
				PointF oldZoomRectCenter = zoomRectCenter;

				zoomRectCenter.X = zoomRectCenter.X * scale;
				zoomRectCenter.Y = zoomRectCenter.Y * scale;
				zoomRect.Width = zoomRect.Width*scale;
				zoomRect.Height = zoomRect.Height*scale;

				DrawScene(scale,false);

				zoomRectCenter = oldZoomRectCenter;
				zoomRect.Size = oldZoomRectSize;

				backgroundMode = tempBackground;
				shadowMode = tempShadow;
				this.showUcsIcon = tempShowUcsIcon;
				this.showOrigin = tempShowOrigin;
				this.showBoundingBox = tempShowBoundingBox;
				this.showLabels = tempShowLabels;
				this.showLegend = tempShowLegend;
				this.showProgress = tempShowProgress;

				//redo the fonts for the window
				renderingContext.MakeCurrent();
				FontMapping(1,this.CreateGraphics().GetHdc());

				UpdateDisplayLists();

				//delete the offscreen rendering context
				wgl.DeleteContext(hglrcOffScreen);
				graphics.Dispose();

				//rotate image around X to resolve OpenGL's upside down image
				bitmap.RotateFlip(System.Drawing.RotateFlipType.Rotate180FlipX);

				this.Cursor = Cursors.Arrow;
			}
			catch(Exception e)
			{
				System.Windows.Forms.MessageBox.Show(e.Message);
			}
			finally
			{
				this.Cursor = Cursors.Arrow;
			}
		}
	}
}
