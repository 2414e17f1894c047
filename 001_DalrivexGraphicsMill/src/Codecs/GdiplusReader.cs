using System;
using System.Drawing.Imaging;
using System.IO;

namespace Dalrivex.GraphicsMill.Codecs
{
	/// <summary>
	/// Reads the formats that GDI+ decodes (BMP, JPEG, PNG, GIF, TIFF); the pages of a TIFF and
	/// the frames of a GIF are its frames. The file is read into memory, so it is not kept open.
	/// </summary>
	internal sealed class GdiplusReader : FormatReader
	{
		private System.Drawing.Image m_pImage;
		private FrameDimension m_pDimension;

		public GdiplusReader(CodecInfo info)
		{
			_Info.MediaFormat = info.MediaFormat;
			_Info.Name = info.Name;
			_Info.Description = info.Description;
			_Info.FilterString = info.FilterString;
		}

		public override object Clone()
		{
			return new GdiplusReader(_Info);
		}

		internal override void _OpenReader(string fileName)
		{
			_OpenReader(new MemoryStream(File.ReadAllBytes(fileName)));
		}

		internal override void _OpenReader(Stream stream)
		{
			try
			{
				m_pImage = System.Drawing.Image.FromStream(stream);
			}
			catch (ArgumentException e)
			{
				throw new MediaCorruptedException(e);
			}
			m_pDimension = new FrameDimension(m_pImage.FrameDimensionsList[0]);
			_FrameCount = m_pImage.GetFrameCount(m_pDimension);
		}

		internal override void _CloseReader()
		{
			m_pImage.Dispose();
			m_pImage = null;
		}

		internal override void _LoadFrameParameters(Frame frame)
		{
			m_pImage.SelectActiveFrame(m_pDimension, frame._Index);
			frame._Initialize(m_pImage.Width, m_pImage.Height, Bitmap.FromGdiPixelFormat((System.Drawing.Bitmap)m_pImage), m_pImage.HorizontalResolution, m_pImage.VerticalResolution);
		}

		internal override void _LoadFrameBitmap(Frame frame, Bitmap bitmap, int thumbnailWidth, int thumbnailHeight)
		{
			Lock();
			try
			{
				CheckOpened();
				m_pImage.SelectActiveFrame(m_pDimension, frame._Index);
				bitmap._GdiBitmap = Bitmap.CloneGdiBitmap((System.Drawing.Bitmap)m_pImage);
			}
			finally
			{
				Unlock();
			}
		}
	}
}
