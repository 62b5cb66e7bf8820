using System;
using System.Drawing;

namespace openglFramework
{
	public class Texture
	{
        /// <summary>Emun with loading type.</summary>
		public enum sourceType {Resources=0,Disk=1};

		private uint name;
		private string filename;
		private sourceType loadFrom;

        /// <summary>Texture.</summary>
        /// <param name="textureFilename">Name of the file that contais the texture.</param>
        /// <param name="source">Load from resources or disk.</param>
		public Texture(string textureFilename,sourceType source)
		{
			this.filename = textureFilename;
			this.loadFrom = source;
		}

        /// <summary>Opengl texture name.</summary>
		public uint Name
		{
			get{
                return this.name;}
		}

        /// <summary>Filename of the texture file.</summary>
		public string Filename
		{
			get{
				return this.filename;}
		}

		/// <summary>Load the texture into OpenGL. The current rendering context must be 
        /// already selected.</summary>
		public void Load()
		{
			// A current rendering context must exist, because the texture name is taken from it.
			this.name = OpenGLControl.GetNewTextureName();

            // load the texture
			OpenGL.gl.Enable(OpenGL.GL_TEXTURE_2D);
            Bitmap bitmap;
            // With Resources, the bitmap is read from a resource in the assembly of this type, and
            // the name is qualified by the type's namespace.
            if (this.loadFrom == Texture.sourceType.Resources)
			    bitmap = new Bitmap(this.GetType(), this.filename);
            else
				bitmap = new Bitmap(filename);
			LoadIt(bitmap);
			// Texturing is turned off again, so loading does not change the enable state.
			OpenGL.gl.Disable(OpenGL.GL_TEXTURE_2D);
		}

		/// <summary>
		/// GetThumbnailImage needs an abort callback; returning false means scaling is never
		/// cancelled.
		/// </summary>
		public bool ThumbnailCallback()
		{
			return false;
		}

		/// <summary>Load the texture from a bitmap.</summary>
		/// <param name="bitmap">Bitmap from a file.</param>
		private void LoadIt(Bitmap bitmap)
		{
            // Rotate180FlipX flips the image vertically: GDI+ rows run top-down, while OpenGL
            // expects the bottom row first.
            bitmap.RotateFlip(RotateFlipType.Rotate180FlipX);

            // Resize if the texture is not square or the size is not 128, 256, 512 or 1024
            if (bitmap.Width != bitmap.Height || 
                (bitmap.Width != 128 && bitmap.Width != 256 && bitmap.Width != 512 && bitmap.Width != 1024))
            {
                Image.GetThumbnailImageAbort myCallback = new Image.GetThumbnailImageAbort(ThumbnailCallback);
                // Every other size is scaled to 1024 x 1024 without keeping the aspect ratio, so a
                // 300 x 200 image gets stretched.
                bitmap = (Bitmap)bitmap.GetThumbnailImage(1024, 1024, myCallback, IntPtr.Zero);
            }

            // Get texture bits
            Rectangle rect = new Rectangle(0, 0, bitmap.Width, bitmap.Height);
            // Format24bppRgb stores bytes as blue, green, red, which is why GL_BGR is used. For
            // widths of 128 to 1024, a row is a multiple of 4 bytes (128·3 = 384), so it matches
            // the default 4-byte unpack alignment.
            System.Drawing.Imaging.BitmapData bitmapData = bitmap.LockBits(rect,
                System.Drawing.Imaging.ImageLockMode.ReadOnly, System.Drawing.Imaging.PixelFormat.Format24bppRgb);

            // Create Texture
            OpenGL.gl.BindTexture(OpenGL.GL_TEXTURE_2D, this.name);

            // magnification filter is applied when drawing a texture at any size bigger than its original size
            OpenGL.gl.TexParameteri(OpenGL.GL_TEXTURE_2D, OpenGL.GL_TEXTURE_MAG_FILTER, OpenGL.GL_LINEAR);

            // minification filter is applied when drawing a texture at any size smaller than its original size
            OpenGL.gl.TexParameteri(OpenGL.GL_TEXTURE_2D, OpenGL.GL_TEXTURE_MIN_FILTER, OpenGL.GL_LINEAR);

            // Only level 0 is uploaded, so the minification filter must stay a non-mipmap filter
            // such as GL_LINEAR, or the texture is incomplete.
            OpenGL.gl.TexImage2D(OpenGL.GL_TEXTURE_2D, 0, OpenGL.GL_RGB8, bitmapData.Width, bitmapData.Height, 0,
                OpenGL.GL_BGR, OpenGL.GL_UNSIGNED_BYTE, bitmapData.Scan0);

            // Release Bitmap
            bitmap.UnlockBits(bitmapData);
		}
	}
}
