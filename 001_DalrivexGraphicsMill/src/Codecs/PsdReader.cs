using System.IO;

namespace Dalrivex.GraphicsMill.Codecs
{
	/// <summary>
	/// Reads Photoshop (PSD) files: the merged image through ImageMagick, and the EXIF and IPTC
	/// metadata of the file's image resources.
	/// </summary>
	public sealed class PsdReader : FormatReader
	{
		private byte[] m_aData;
		private MetadataBlocks m_pMetadata;

		public PsdReader()
		{
			_Info.MediaFormat = Codecs.MediaFormat.Psd;
			_Info.Name = "PSD";
			_Info.Description = "Photoshop Files";
			_Info.FilterString = "*.psd";
		}

		public PsdReader(string fileName) : this()
		{
			Open(fileName);
		}

		public override object Clone()
		{
			return new PsdReader();
		}

		/// <summary>
		/// A new dictionary of the file's EXIF metadata, or null when it has none.
		/// </summary>
		public ExifDictionary Exif
		{
			get
			{
				CheckOpened();
				return m_pMetadata.GetExif(true);
			}
		}

		/// <summary>
		/// A new dictionary of the file's IPTC metadata, or null when it has none.
		/// </summary>
		public IptcDictionary Iptc
		{
			get
			{
				CheckOpened();
				return m_pMetadata.GetIptc();
			}
		}

		internal override void _OpenReader(string fileName)
		{
			_OpenReader(new MemoryStream(File.ReadAllBytes(fileName)));
		}

		internal override void _OpenReader(Stream stream)
		{
			MemoryStream data = new MemoryStream();
			stream.CopyTo(data);
			m_aData = data.ToArray();
			if (m_aData.Length < 30 || m_aData[0] != '8' || m_aData[1] != 'B' || m_aData[2] != 'P' || m_aData[3] != 'S')
				throw new MediaCorruptedException();
			m_pMetadata = MetadataBlocks.FromPsd(m_aData);
			_FrameCount = 1;
		}

		internal override void _CloseReader()
		{
			m_aData = null;
		}

		/// <summary>
		/// The colour mode of the header: 1 grayscale, 4 CMYK, others shown as RGB.
		/// </summary>
		private ColorSpace ColorSpace
		{
			get
			{
				int mode = TiffEntry.ReadInt(m_aData, 24, 2, false);
				return mode == 4 ? ColorSpace.Cmyk : mode == 1 ? ColorSpace.GrayScale : ColorSpace.Rgb;
			}
		}

		internal override void _LoadFrameParameters(Frame frame)
		{
			ColorSpace colorSpace = ColorSpace;
			frame._Initialize(TiffEntry.ReadInt(m_aData, 18, 4, false), TiffEntry.ReadInt(m_aData, 14, 4, false),
				colorSpace == ColorSpace.Cmyk ? PixelFormat.Format32bppCmyk : colorSpace == ColorSpace.GrayScale ? PixelFormat.Format8bppGrayScale : PixelFormat.Format24bppRgb, 72f, 72f);
		}

		internal override void _LoadFrameBitmap(Frame frame, Bitmap bitmap, int thumbnailWidth, int thumbnailHeight)
		{
			Lock();
			try
			{
				CheckOpened();
				using (ImageMagick.MagickImage image = new ImageMagick.MagickImage(m_aData, ImageMagick.MagickFormat.Psd))
					bitmap.SetPixels(image, ColorSpace, false);
			}
			finally
			{
				Unlock();
			}
		}
	}
}
