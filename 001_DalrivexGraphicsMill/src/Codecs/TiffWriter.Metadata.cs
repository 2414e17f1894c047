using System.Collections.Generic;
using System.IO;
using ImageMagick;

namespace Dalrivex.GraphicsMill.Codecs
{
	/// <summary>
	/// The metadata that a TIFF file gets on its first page: ImageMagick writes the IPTC and XMP
	/// tags; the EXIF items join the tags of that page (its directory is written anew at the end
	/// of the file), with the EXIF and GPS directories. A TIFF file holds no EXIF thumbnail.
	/// </summary>
	public sealed partial class TiffWriter
	{
		private ExifDictionary m_pExif;
		private IptcDictionary m_pIptc;
		private string m_strXmp;

		/// <summary>
		/// The EXIF metadata to write, or null for none.
		/// </summary>
		public ExifDictionary Exif
		{
			get
			{
				return m_pExif;
			}
			set
			{
				m_pExif = value;
			}
		}

		/// <summary>
		/// The IPTC metadata to write, or null for none.
		/// </summary>
		public IptcDictionary Iptc
		{
			get
			{
				return m_pIptc;
			}
			set
			{
				m_pIptc = value;
			}
		}

		/// <summary>
		/// The XMP packet to write, or null for none.
		/// </summary>
		public string Xmp
		{
			get
			{
				return m_strXmp;
			}
			set
			{
				m_strXmp = value;
			}
		}

		/// <summary>
		/// Writes the pages with the metadata to the stream.
		/// </summary>
		private void WritePages()
		{
			MagickImage first = (MagickImage)m_pPages[0];
			MetadataBlocks.SetProfiles(first, null, m_pIptc, m_strXmp);
			// ImageMagick writes all pages with the first page's settings: each keeps its own compression.
			first.Settings.SetDefine(MagickFormat.Tiff, "preserve-compression", "true");
			foreach (IMagickImage<byte> page in m_pPages)
			{
				page.Settings.Endian = Endian.LSB;
				// The first page's colour type (SetFileSettings) would hold for all: kept where all have it.
				if (page.Settings.ColorType != first.Settings.ColorType)
					first.Settings.ColorType = ColorType.Undefined;
			}
			using (MemoryStream file = new MemoryStream())
			{
				m_pPages.Write(file, MagickFormat.Tiff);
				if (m_pExif != null)
				{
					byte[] data = file.ToArray();
					int next;
					List<TiffEntry> image = TiffEntry.ReadDirectory(data, TiffEntry.FirstDirectory(data), out next);
					file.Position = (file.Length + 1) & ~1L;
					BinaryWriter writer = new BinaryWriter(file);
					int directory = (int)file.Position;
					m_pExif._WriteDirectories(writer, image, next, false);
					file.Position = 4;
					writer.Write(directory);
				}
				file.WriteTo(m_pStream);
			}
		}
	}
}
