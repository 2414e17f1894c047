/*
 * Holds a whole image file's bytes and answers questions about it lazily. Pixel properties come
 * from a bitmap decoded through GDI+ on first use, the format from the leading bytes, and metadata
 * from a JPEG or TIFF reader opened on the file name. Process gives each pipeline run a clone of
 * the cached bitmap, and Dispose releases the cached bitmap and the metadata reader.
 */
using System.IO;

namespace Dalrivex.GraphicsMill.Codecs
{
	/// <summary>
	/// The first step of a pipeline: the image of a file or stream, with its size, pixel format,
	/// colour profile and metadata.
	/// </summary>
	public class ImageReader : PipelineElement
	{
		/// <summary>
		/// The key under which Exif holds the embedded thumbnail as a Bitmap.
		/// </summary>
		private const long ThumbnailKey = 0xF00FF00FL;

		private readonly byte[] m_pData;
		private readonly string m_strFileName;
		private Bitmap m_pBitmap;
		private FormatReader m_pMetadataReader;

		private ImageReader(byte[] data, string fileName)
		{
			m_pData = data;
			m_strFileName = fileName;
		}

		public static ImageReader Create(string fileName)
		{
			return new ImageReader(File.ReadAllBytes(fileName), fileName);
		}

		public static ImageReader Create(Stream stream)
		{
			// The stream is copied in full and no file name is kept, so a reader made this way
			// never has metadata.
			MemoryStream copy = new MemoryStream();
			stream.CopyTo(copy);
			return new ImageReader(copy.ToArray(), null);
		}

		private Bitmap Image
		{
			get
			{
				// The bitmap is decoded once, on the first property or Process call, and its
				// colour space is read from the same bytes.
				if (m_pBitmap == null)
				{
					Bitmap bitmap = new Bitmap(Bitmap.LoadGdiBitmap(new MemoryStream(m_pData)));
					bitmap.LoadColorSpace(m_pData);
					m_pBitmap = bitmap;
				}
				return m_pBitmap;
			}
		}

		public int Width
		{
			get
			{
				return Image.Width;
			}
		}

		public int Height
		{
			get
			{
				return Image.Height;
			}
		}

		public PixelFormat PixelFormat
		{
			get
			{
				return Image.PixelFormat;
			}
		}

		public ColorProfile ColorProfile
		{
			get
			{
				return Image.ColorProfile;
			}
		}

		public FileFormat FileFormat
		{
			get
			{
				// Only the first two bytes are compared, and data of 3 bytes or fewer is Unknown.
				// 'II' or 'MM' both give TIFF.
				if (m_pData.Length > 3 && m_pData[0] == 0xFF && m_pData[1] == 0xD8)
					return FileFormat.Jpeg;
				if (m_pData.Length > 3 && m_pData[0] == 0x89 && m_pData[1] == 'P')
					return FileFormat.Png;
				if (m_pData.Length > 3 && (m_pData[0] == 'I' || m_pData[0] == 'M') && m_pData[1] == m_pData[0])
					return FileFormat.Tiff;
				if (m_pData.Length > 3 && m_pData[0] == 'B' && m_pData[1] == 'M')
					return FileFormat.Bmp;
				if (m_pData.Length > 3 && m_pData[0] == 'G' && m_pData[1] == 'I')
					return FileFormat.Gif;
				if (m_pData.Length > 3 && m_pData[0] == '8' && m_pData[1] == 'B')
					return FileFormat.Psd;
				return FileFormat.Unknown;
			}
		}

		/// <summary>
		/// The reader of the file's own format, for its metadata (JPEG and TIFF files).
		/// </summary>
		private FormatReader MetadataReader
		{
			get
			{
				// This opens the file again by name. Other formats, and readers made from a
				// stream, leave it null.
				if (m_pMetadataReader == null && m_strFileName != null)
				{
					FileFormat format = FileFormat;
					if (format == FileFormat.Jpeg)
						m_pMetadataReader = new JpegReader(m_strFileName);
					else if (format == FileFormat.Tiff)
						m_pMetadataReader = new TiffReader(m_strFileName);
				}
				return m_pMetadataReader;
			}
		}

		public ExifDictionary Exif
		{
			get
			{
				FormatReader reader = MetadataReader;
				ExifDictionary exif = reader is JpegReader ? ((JpegReader)reader).Exif : reader is TiffReader ? ((TiffReader)reader).Exif : null;
				// In the returned dictionary, the thumbnail is moved from its Exif tag to
				// ThumbnailKey.
				if (exif != null && exif.Contains(ExifDictionary.Thumbnail))
				{
					exif[ThumbnailKey] = exif[ExifDictionary.Thumbnail];
					exif.Remove(ExifDictionary.Thumbnail);
				}
				return exif;
			}
		}

		public IptcDictionary Iptc
		{
			get
			{
				FormatReader reader = MetadataReader;
				return reader is JpegReader ? ((JpegReader)reader).Iptc : reader is TiffReader ? ((TiffReader)reader).Iptc : null;
			}
		}

		public string Xmp
		{
			get
			{
				FormatReader reader = MetadataReader;
				return reader is JpegReader ? ((JpegReader)reader).Xmp : reader is TiffReader ? ((TiffReader)reader).Xmp : null;
			}
		}

		internal override Bitmap Process(Bitmap input)
		{
			// Process returns a clone, so the pipeline can change or dispose it while the cached
			// bitmap stays with this reader.
			return Image.Clone();
		}

		public override void Dispose()
		{
			if (m_pBitmap != null)
				m_pBitmap.Dispose();
			if (m_pMetadataReader != null)
				m_pMetadataReader.Dispose();
		}
	}
}
