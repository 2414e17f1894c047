using System;

namespace Dalrivex.GraphicsMill
{
	/// <summary>
	/// The locked pixels of a Bitmap: Scan0 points at the first row, rows are Stride bytes apart.
	/// </summary>
	public partial class BitmapData
	{
		internal readonly System.Drawing.Imaging.BitmapData m_pGdiData;
		private readonly PixelFormat m_enuPixelFormat;

		internal BitmapData(System.Drawing.Imaging.BitmapData gdiData, PixelFormat pixelFormat)
		{
			m_pGdiData = gdiData;
			m_enuPixelFormat = pixelFormat;
		}

		public IntPtr Scan0
		{
			get
			{
				return m_pGdiData.Scan0;
			}
		}

		public int Stride
		{
			get
			{
				return m_pGdiData.Stride;
			}
		}

		public int Width
		{
			get
			{
				return m_pGdiData.Width;
			}
		}

		public int Height
		{
			get
			{
				return m_pGdiData.Height;
			}
		}

		public PixelFormat PixelFormat
		{
			get
			{
				return m_enuPixelFormat;
			}
		}
	}
}
