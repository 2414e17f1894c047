using System.IO;
using ImageMagick;

namespace Dalrivex.GraphicsMill.Codecs
{
	/// <summary>
	/// Reads TIFF files: the pages through GDI+ (a CMYK page through ImageMagick, as GDI+ reads it
	/// as RGB), each with its compression and colour profile (read by ImageMagick), and the
	/// metadata of the first page's directory: its tags as EXIF (with the EXIF and GPS
	/// directories), its IPTC and XMP tags.
	/// </summary>
	public sealed class TiffReader : FormatReader
	{
		private GdiplusReader m_pPixels;
		private MetadataBlocks m_pMetadata;
		private CompressionType[] m_aenuCompressions;
		private ColorProfile[] m_apColorProfiles;
		private bool[] m_abCmyk;
		private byte[] m_pData;

		public TiffReader()
		{
			_Info.MediaFormat = Codecs.MediaFormat.Tiff;
			_Info.Name = "TIFF";
			_Info.Description = "TIFF Files";
			_Info.FilterString = "*.tif;*.tiff";
		}

		public TiffReader(string fileName) : this()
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
			return new TiffReader();
		}

		/// <summary>
		/// The pages are TiffFrames.
		/// </summary>
		protected internal override IFrame OnFrameLoad(int index)
		{
			TiffFrame frame = new TiffFrame();
			frame._Attach(this, index);
			return frame;
		}

		/// <summary>
		/// A new dictionary of the file's EXIF metadata, or null when it has none.
		/// </summary>
		public ExifDictionary Exif
		{
			get
			{
				CheckOpened();
				return m_pMetadata.GetExif(false);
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

		/// <summary>
		/// The file's XMP packet, or null.
		/// </summary>
		public string Xmp
		{
			get
			{
				CheckOpened();
				return m_pMetadata.Xmp;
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
			m_pMetadata = MetadataBlocks.FromTiff(data.ToArray());
			data.Position = 0;
			m_pPixels = new GdiplusReader(_Info);
			m_pPixels.Open(data);
			_FrameCount = m_pPixels._FrameCount;
			m_aenuCompressions = new CompressionType[_FrameCount];
			m_apColorProfiles = new ColorProfile[_FrameCount];
			m_abCmyk = new bool[_FrameCount];
			m_pData = data.ToArray();
			MagickNative.EnsureLoaded();
			using (MagickImageCollection pages = new MagickImageCollection())
			{
				pages.Ping(m_pData);
				for (int i = 0; i < _FrameCount && i < pages.Count; i++)
				{
					IColorProfile profile = pages[i].GetColorProfile();
					m_aenuCompressions[i] = ToCompressionType(pages[i].Compression);
					m_apColorProfiles[i] = profile == null ? null : new ColorProfile(profile.ToByteArray());
					m_abCmyk[i] = pages[i].ColorSpace == ImageMagick.ColorSpace.CMYK;
				}
			}
		}

		private static CompressionType ToCompressionType(CompressionMethod compression)
		{
			switch (compression)
			{
				case CompressionMethod.JPEG:
					return CompressionType.Jpeg;
				case CompressionMethod.Group4:
					return CompressionType.CcittFax4;
				case CompressionMethod.LZW:
					return CompressionType.Lzw;
				case CompressionMethod.Zip:
					return CompressionType.Zip;
				default:
					return CompressionType.Uncompressed;
			}
		}

		internal override void _CloseReader()
		{
			m_pPixels.Close();
		}

		internal override void _LoadFrameParameters(Frame frame)
		{
			m_pPixels._LoadFrameParameters(frame);
			((TiffFrame)frame).Compression = m_aenuCompressions[frame._Index];
		}

		internal override void _LoadFrameBitmap(Frame frame, Bitmap bitmap, int thumbnailWidth, int thumbnailHeight)
		{
			m_pPixels._LoadFrameBitmap(frame, bitmap, thumbnailWidth, thumbnailHeight);
			// GDI+ reads a CMYK page as RGB: ImageMagick reads its inks. A thumbnail stays as GDI+
			// reads it, as resizing and drawing take RGB.
			bitmap.IsCmyk = false;
			if (m_abCmyk[frame._Index] && thumbnailWidth == 0)
				using (MagickImage page = new MagickImage(m_pData, new MagickReadSettings { FrameIndex = (uint)frame._Index, FrameCount = 1 }))
					bitmap.SetPixels(page, ColorSpace.Cmyk, false);
			bitmap.ColorProfile = m_apColorProfiles[frame._Index];
		}
	}
}
