using System;

namespace Dalrivex.GraphicsMill.Codecs
{
	/// <summary>
	/// One image of a file. A frame that a reader loads gets its pixels from that reader (which
	/// stays open); a frame for a writer holds the bitmap given to SetBitmap, which must live until
	/// the frame is added. Derived frames carry format settings, which they export to and import
	/// from encoder options.
	/// </summary>
	public class Frame : LockableObject, IFrame
	{
		private FormatReader m_pReader;
		private int m_intIndex;
		private Bitmap m_pBitmap;
		private int m_intWidth;
		private int m_intHeight;
		private PixelFormat m_enuPixelFormat;
		private float m_fltHorizontalResolution;
		private float m_fltVerticalResolution;

		public Frame()
		{
		}

		public Frame(Bitmap bitmap)
		{
			SetBitmap(bitmap);
		}

		internal Frame(FormatReader reader, int index)
		{
			_Attach(reader, index);
		}

		public int Width
		{
			get
			{
				return m_intWidth;
			}
		}

		public int Height
		{
			get
			{
				return m_intHeight;
			}
		}

		public PixelFormat PixelFormat
		{
			get
			{
				return m_enuPixelFormat;
			}
		}

		/// <summary>
		/// Puts a copy of the frame's pixels into the bitmap.
		/// </summary>
		public void GetBitmap(Bitmap bitmap)
		{
			LoadBitmap(bitmap, 0, 0);
		}

		/// <summary>
		/// Puts the frame's pixels into the bitmap at the largest size that fits width x height with
		/// the frame's proportions.
		/// </summary>
		public void GetThumbnail(Bitmap bitmap, int width, int height)
		{
			if (width <= 0)
				throw new ArgumentOutOfRangeException("width");
			if (height <= 0)
				throw new ArgumentOutOfRangeException("height");
			float scale = Math.Min((float)width / Math.Max(1, m_intWidth), (float)height / Math.Max(1, m_intHeight));
			LoadBitmap(bitmap, Math.Max(1, (int)(m_intWidth * scale)), Math.Max(1, (int)(m_intHeight * scale)));
		}

		private void LoadBitmap(Bitmap bitmap, int thumbnailWidth, int thumbnailHeight)
		{
			if (bitmap == null)
				throw new ArgumentNullException("bitmap");

			Lock();
			try
			{
				if (m_pBitmap != null)
					bitmap._GdiBitmap = Bitmap.CloneGdiBitmap(m_pBitmap._GdiBitmap);
				else if (m_pReader != null)
					m_pReader._LoadFrameBitmap(this, bitmap, thumbnailWidth, thumbnailHeight);
				else
					throw new Exception("The frame holds no bitmap.");

				// A reader that can't load a thumbnail by itself gives the whole image.
				if (thumbnailWidth > 0 && (bitmap.Width != thumbnailWidth || bitmap.Height != thumbnailHeight))
					bitmap.Transforms.Resize(thumbnailWidth, thumbnailHeight);
			}
			finally
			{
				Unlock();
			}
			bitmap.OnChanged(new BitmapChangedEventArgs());
		}

		/// <summary>
		/// The frame takes the bitmap (not a copy) as its pixels, with its size and pixel format.
		/// </summary>
		public void SetBitmap(Bitmap bitmap)
		{
			if (bitmap == null)
				throw new ArgumentNullException("bitmap");
			if (bitmap.IsEmpty)
				throw new Exception("The bitmap is empty.");

			Lock();
			try
			{
				m_pBitmap = bitmap;
				System.Drawing.Bitmap pixels = bitmap._GdiBitmap;
				_Initialize(pixels.Width, pixels.Height, bitmap.PixelFormat, pixels.HorizontalResolution, pixels.VerticalResolution);
			}
			finally
			{
				Unlock();
			}
		}

		public void Dispose()
		{
			Dispose(true);
			GC.SuppressFinalize(this);
		}

		/// <summary>
		/// Lets go of the reader and the bitmap; neither is disposed.
		/// </summary>
		protected internal override void Dispose(bool disposing)
		{
			m_pReader = null;
			m_pBitmap = null;
		}

		/// <summary>
		/// Options of the frame's format, for OnExportEncoderOptions to fill; null when the frame
		/// has no settings of its own.
		/// </summary>
		protected internal virtual IEncoderOptions CreateEmptyEncoderOptions()
		{
			return null;
		}

		/// <summary>
		/// Writes the frame's settings into options (made by CreateEmptyEncoderOptions). A writer
		/// asks for them when the frame is added, and imports them.
		/// </summary>
		protected internal virtual void OnExportEncoderOptions(IEncoderOptions options)
		{
		}

		/// <summary>
		/// Takes the frame's settings from options.
		/// </summary>
		protected internal virtual void OnImportEncoderOptions(IEncoderOptions options)
		{
		}

		/// <summary>
		/// Makes the frame the index-th of the reader, whose parameters the reader fills in.
		/// </summary>
		internal void _Attach(FormatReader reader, int index)
		{
			m_pReader = reader;
			m_intIndex = index;
			reader._LoadFrameParameters(this);
		}

		internal void _Initialize(int width, int height, PixelFormat pixelFormat, float horizontalResolution, float verticalResolution)
		{
			m_intWidth = width;
			m_intHeight = height;
			m_enuPixelFormat = pixelFormat;
			m_fltHorizontalResolution = horizontalResolution;
			m_fltVerticalResolution = verticalResolution;
		}

		internal int _Index
		{
			get
			{
				return m_intIndex;
			}
		}

		/// <summary>
		/// The bitmap given to SetBitmap, or null.
		/// </summary>
		internal Bitmap _Bitmap
		{
			get
			{
				return m_pBitmap;
			}
		}

		internal float _HorizontalResolution
		{
			get
			{
				return m_fltHorizontalResolution;
			}
		}

		internal float _VerticalResolution
		{
			get
			{
				return m_fltVerticalResolution;
			}
		}
	}
}
