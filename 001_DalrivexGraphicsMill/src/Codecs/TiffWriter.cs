/*
 * Collects each saved frame as an ImageMagick page in memory and passes them all to WritePages
 * when the writer closes. _OpenWriter keeps the stream and starts an empty collection, so it must
 * run before _SaveFrame. Each _SaveFrame converts the bitmap, sets its colour type, file settings
 * and compression, and appends the page. _CloseWriter writes only if a page exists and then
 * releases everything.
 */
using System.IO;
using ImageMagick;

namespace Dalrivex.GraphicsMill.Codecs
{
	/// <summary>
	/// Writes a multi-page TIFF file: every frame added is a page, compressed as its TiffFrame says
	/// (LZW for other frames). ImageMagick encodes the file when the writer closes.
	/// </summary>
	public sealed partial class TiffWriter : FormatWriter
	{
		/// <summary>
		/// Set by _OpenWriter and cleared by _CloseWriter; the page collection is disposed on
		/// close.
		/// </summary>
		private Stream m_pStream;
		private MagickImageCollection m_pPages;

		public TiffWriter()
		{
			_Info.MediaFormat = Codecs.MediaFormat.Tiff;
			_Info.Name = "TIFF";
			_Info.Description = "TIFF Files";
			_Info.FilterString = "*.tif;*.tiff";
		}

		public TiffWriter(string fileName) : this()
		{
			Open(fileName);
		}

		public override int CodecPriority
		{
			get
			{
				return 1;
			}
		}

		public override object Clone()
		{
			return new TiffWriter();
		}

		public override IFrame GetEmptyFrame()
		{
			return new TiffFrame();
		}

		internal override void _OpenWriter(Stream stream)
		{
			m_pStream = stream;
			m_pPages = new MagickImageCollection();
		}

		internal override void _CloseWriter()
		{
			try
			{
				// The finally block disposes the pages and drops the stream even when WritePages
				// throws.
				if (m_pPages.Count > 0)
					WritePages();
			}
			finally
			{
				m_pPages.Dispose();
				m_pPages = null;
				m_pStream = null;
			}
		}

		internal override void _SaveFrame(Frame frame, Bitmap bitmap)
		{
			TiffFrame tiffFrame = frame as TiffFrame;
			// Any frame other than a TiffFrame, including null, is written with LZW.
			CompressionType compression = tiffFrame == null ? CompressionType.Lzw : tiffFrame.Compression;
			MagickImage page;
			// CMYK bitmaps convert directly; others go through an in-memory PNG, rewound to
			// position 0 before ImageMagick reads it.
			if (bitmap.IsCmyk)
				page = bitmap.ToMagickImage(true);
			else
				using (MemoryStream encoded = new MemoryStream())
				{
					bitmap._GdiBitmap.Save(encoded, System.Drawing.Imaging.ImageFormat.Png);
					encoded.Position = 0;
					page = new MagickImage(encoded, MagickFormat.Png);
				}
			if (bitmap.PixelFormat == PixelFormat.Format1bppIndexed)
				page.ColorType = ColorType.Bilevel;
			else if (bitmap.PixelFormat == PixelFormat.Format8bppGrayScale)
				page.ColorType = ColorType.Grayscale;
			bitmap.SetFileSettings(page);
			page.SetCompression(ToCompressionMethod(compression));
			m_pPages.Add(page);
		}

		/// <summary>
		/// Jpeg, CcittFax4 and Lzw map to ImageMagick methods; any other value is written
		/// uncompressed.
		/// </summary>
		private static CompressionMethod ToCompressionMethod(CompressionType compression)
		{
			switch (compression)
			{
				case CompressionType.Jpeg:
					return CompressionMethod.JPEG;
				case CompressionType.CcittFax4:
					return CompressionMethod.Group4;
				case CompressionType.Lzw:
					return CompressionMethod.LZW;
				default:
					return CompressionMethod.NoCompression;
			}
		}
	}
}
