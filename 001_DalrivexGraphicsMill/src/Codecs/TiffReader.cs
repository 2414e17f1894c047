using System.IO;
using ImageMagick;

namespace Dalrivex.GraphicsMill.Codecs
{
	/// <summary>
	/// Reads the pages of a TIFF file as TiffFrames. GDI+ decodes the pixels; ImageMagick reads
	/// each page's compression and colour profile, which goes with the page's bitmap. The file is
	/// read into memory, so it is not kept open.
	/// </summary>
	public sealed class TiffReader : FormatReader
	{
		private readonly GdiplusReader m_pPages;
		private CompressionType[] m_aenuCompressions;
		private ColorProfile[] m_apColorProfiles;

		public TiffReader()
		{
			MagickNative.EnsureLoaded();
			_Info.MediaFormat = Codecs.MediaFormat.Tiff;
			_Info.Name = "TIFF";
			_Info.Description = "TIFF Files";
			_Info.FilterString = "*.tif;*.tiff";
			m_pPages = new GdiplusReader(_Info);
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

		protected internal override IFrame OnFrameLoad(int index)
		{
			TiffFrame frame = new TiffFrame();
			frame._Attach(this, index);
			return frame;
		}

		internal override void _OpenReader(string fileName)
		{
			OpenPages(File.ReadAllBytes(fileName));
		}

		internal override void _OpenReader(Stream stream)
		{
			MemoryStream data = new MemoryStream();
			stream.CopyTo(data);
			OpenPages(data.ToArray());
		}

		private void OpenPages(byte[] data)
		{
			m_pPages.Open(new MemoryStream(data));
			_FrameCount = m_pPages.FrameCount;
			m_aenuCompressions = new CompressionType[_FrameCount];
			m_apColorProfiles = new ColorProfile[_FrameCount];
			using (MagickImageCollection pages = new MagickImageCollection())
			{
				pages.Ping(data);
				for (int i = 0; i < _FrameCount && i < pages.Count; i++)
				{
					IColorProfile profile = pages[i].GetColorProfile();
					m_aenuCompressions[i] = ToCompressionType(pages[i].Compression);
					m_apColorProfiles[i] = profile == null ? null : new ColorProfile(profile.ToByteArray());
				}
			}
		}

		internal override void _CloseReader()
		{
			m_pPages.Close();
		}

		internal override void _LoadFrameParameters(Frame frame)
		{
			m_pPages._LoadFrameParameters(frame);
			((TiffFrame)frame).Compression = m_aenuCompressions[frame._Index];
		}

		internal override void _LoadFrameBitmap(Frame frame, Bitmap bitmap, int thumbnailWidth, int thumbnailHeight)
		{
			m_pPages._LoadFrameBitmap(frame, bitmap, thumbnailWidth, thumbnailHeight);
			bitmap.ColorProfile = m_apColorProfiles[frame._Index];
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
	}
}
