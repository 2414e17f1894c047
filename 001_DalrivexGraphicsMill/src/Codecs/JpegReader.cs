using System.IO;

namespace Dalrivex.GraphicsMill.Codecs
{
	/// <summary>
	/// Reads JPEG files: the image through GDI+, and the EXIF (with its thumbnail), IPTC and XMP
	/// metadata of the file's APP1 and APP13 segments.
	/// </summary>
	public sealed class JpegReader : FormatReader
	{
		private GdiplusReader m_pPixels;
		private MetadataBlocks m_pMetadata;

		public JpegReader()
		{
			_Info.MediaFormat = Codecs.MediaFormat.Jpeg;
			_Info.Name = "JPEG";
			_Info.Description = "JPEG Files";
			_Info.FilterString = "*.jpg;*.jpeg;*.jpe";
		}

		public JpegReader(string fileName) : this()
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
			return new JpegReader();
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
			m_pMetadata = MetadataBlocks.FromJpeg(data.ToArray());
			data.Position = 0;
			m_pPixels = new GdiplusReader(_Info);
			m_pPixels.Open(data);
			_FrameCount = m_pPixels._FrameCount;
		}

		internal override void _CloseReader()
		{
			m_pPixels.Close();
		}

		internal override void _LoadFrameParameters(Frame frame)
		{
			m_pPixels._LoadFrameParameters(frame);
		}

		internal override void _LoadFrameBitmap(Frame frame, Bitmap bitmap, int thumbnailWidth, int thumbnailHeight)
		{
			m_pPixels._LoadFrameBitmap(frame, bitmap, thumbnailWidth, thumbnailHeight);
		}
	}
}
