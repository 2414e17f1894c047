using System;
using System.IO;

namespace Dalrivex.GraphicsMill
{
	/// <summary>
	/// A raster image. The pixels are held by a System.Drawing bitmap (GDI+), which does the
	/// loading, saving and drawing.
	/// </summary>
	public partial class Bitmap : LockableObject, IDisposable, ICloneable
	{
		private System.Drawing.Bitmap m_pGdiBitmap;

		public Bitmap()
		{
		}

		internal Bitmap(System.Drawing.Bitmap gdiBitmap)
		{
			m_pGdiBitmap = gdiBitmap;
		}

		public int Width
		{
			get
			{
				return m_pGdiBitmap == null ? 0 : m_pGdiBitmap.Width;
			}
		}

		public int Height
		{
			get
			{
				return m_pGdiBitmap == null ? 0 : m_pGdiBitmap.Height;
			}
		}

		public bool IsEmpty
		{
			get
			{
				return m_pGdiBitmap == null;
			}
		}

		/// <summary>
		/// The pixels; setting it disposes the ones held before, or keeps them for undo.
		/// </summary>
		internal System.Drawing.Bitmap _GdiBitmap
		{
			get
			{
				return m_pGdiBitmap;
			}
			set
			{
				if (m_pGdiBitmap != null && !ReferenceEquals(m_pGdiBitmap, value))
					RetireGdiBitmap(value != null);
				m_pGdiBitmap = value;
			}
		}

		/// <summary>
		/// Loads the first frame of an image file, through the reader that FormatManager picks.
		/// </summary>
		public void Load(string fileName)
		{
			if (fileName == null)
				throw new ArgumentNullException("fileName");

			Lock();
			try
			{
				LoadFirstFrame(fileName);
				LoadColorSpace(File.ReadAllBytes(fileName));
			}
			finally
			{
				Unlock();
			}
		}

		internal static System.Drawing.Bitmap LoadGdiBitmap(Stream stream)
		{
			try
			{
				using (System.Drawing.Bitmap image = (System.Drawing.Bitmap)System.Drawing.Image.FromStream(stream))
					return CloneGdiBitmap(image);
			}
			catch (ArgumentException e)
			{
				throw new Exception("The image format is not supported or the file is corrupted.", e);
			}
		}

		/// <summary>
		/// A deep copy: the clone owns its own pixels.
		/// </summary>
		public Bitmap Clone()
		{
			Lock();
			try
			{
				if (m_pGdiBitmap == null)
					return new Bitmap();
				return new Bitmap(CloneGdiBitmap(m_pGdiBitmap)) { m_blnCmyk = m_blnCmyk, m_pColorProfile = m_pColorProfile };
			}
			finally
			{
				Unlock();
			}
		}

		object ICloneable.Clone()
		{
			return Clone();
		}

		internal static System.Drawing.Bitmap CloneGdiBitmap(System.Drawing.Bitmap source)
		{
			System.Drawing.Rectangle bounds = new System.Drawing.Rectangle(0, 0, source.Width, source.Height);
			System.Drawing.Bitmap result = System.Drawing.Image.GetPixelFormatSize(source.PixelFormat) < 8 ? CopyBits(source) : source.Clone(bounds, source.PixelFormat);
			CopyResolution(source, result);
			return result;
		}

		/// <summary>
		/// Gives target the resolution of source, where source has one.
		/// </summary>
		internal static void CopyResolution(System.Drawing.Image source, System.Drawing.Bitmap target)
		{
			if (source != null && source.HorizontalResolution > 0 && source.VerticalResolution > 0)
				target.SetResolution(source.HorizontalResolution, source.VerticalResolution);
		}

		/// <summary>
		/// A System.Drawing copy of the pixels, which the caller owns.
		/// </summary>
		public System.Drawing.Bitmap ToGdiplusBitmap()
		{
			Lock();
			try
			{
				if (m_pGdiBitmap == null)
					throw new Exception("The bitmap is empty.");
				return m_blnCmyk ? ToRgbGdiBitmap(true) : CloneGdiBitmap(m_pGdiBitmap);
			}
			finally
			{
				Unlock();
			}
		}

		public void Dispose()
		{
			_GdiBitmap = null;
			GC.SuppressFinalize(this);
		}
	}
}
