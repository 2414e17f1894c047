using System;
using System.IO;
using System.Text;

namespace Dalrivex.GraphicsMill.Codecs
{
	/// <summary>
	/// The EXIF (a TIFF structure), IPTC (IIM data) and XMP (a packet) blocks of an image file, as
	/// JPEG (APP1 and APP13 segments), PSD (image resources) and TIFF (tags of IFD0) hold them.
	/// </summary>
	internal sealed class MetadataBlocks
	{
		private const string XmpSignature = "http://ns.adobe.com/xap/1.0/\0";

		public byte[] Exif;
		public byte[] Iptc;
		public string Xmp;

		/// <summary>
		/// The blocks of the segments before a JPEG file's image data.
		/// </summary>
		public static MetadataBlocks FromJpeg(byte[] data)
		{
			MetadataBlocks blocks = new MetadataBlocks();
			for (int position = 2; position + 4 <= data.Length && data[position] == 0xFF; )
			{
				int marker = data[position + 1];
				if (marker == 0xDA || marker == 0xD9)
					break;
				int length = (data[position + 2] << 8) | data[position + 3];
				int start = position + 4, size = Math.Min(length - 2, data.Length - start);
				if (marker == 0xE1 && StartsWith(data, start, "Exif\0\0"))
					blocks.Exif = Copy(data, start + 6, size - 6);
				else if (marker == 0xE1 && StartsWith(data, start, XmpSignature))
					blocks.Xmp = Encoding.UTF8.GetString(data, start + XmpSignature.Length, size - XmpSignature.Length);
				else if (marker == 0xED && StartsWith(data, start, "Photoshop 3.0\0"))
					blocks.ReadResources(data, start + 14, size - 14);
				position += 2 + length;
			}
			return blocks;
		}

		/// <summary>
		/// The blocks of a PSD file's image resources.
		/// </summary>
		public static MetadataBlocks FromPsd(byte[] data)
		{
			MetadataBlocks blocks = new MetadataBlocks();
			int colorData = TiffEntry.ReadInt(data, 26, 4, false);
			int resources = 30 + colorData;
			blocks.ReadResources(data, resources + 4, TiffEntry.ReadInt(data, resources, 4, false));
			return blocks;
		}

		/// <summary>
		/// The blocks of a TIFF file: its own tags are its EXIF, tags 33723 and 700 its IPTC and XMP.
		/// </summary>
		public static MetadataBlocks FromTiff(byte[] data)
		{
			MetadataBlocks blocks = new MetadataBlocks();
			blocks.Exif = data;
			int next;
			foreach (TiffEntry entry in TiffEntry.ReadDirectory(data, TiffEntry.FirstDirectory(data), out next))
				if (entry.Tag == 33723)
					blocks.Iptc = entry.Data;
				else if (entry.Tag == 700)
					blocks.Xmp = Encoding.UTF8.GetString(entry.Data);
			return blocks;
		}

		/// <summary>
		/// Photoshop image resources ("8BIM" blocks): 0x0404 IPTC, 0x0422 EXIF, 0x0424 XMP.
		/// </summary>
		private void ReadResources(byte[] data, int position, int length)
		{
			int end = Math.Min(data.Length, position + length);
			while (position + 12 <= end && StartsWith(data, position, "8BIM"))
			{
				int id = TiffEntry.ReadInt(data, position + 4, 2, false);
				position += 6 + ((data[position + 6] + 2) & ~1);
				int size = TiffEntry.ReadInt(data, position, 4, false);
				position += 4;
				if (size < 0 || position + size > end)
					break;
				if (id == 0x0404)
					Iptc = Copy(data, position, size);
				else if (id == 0x0422)
					Exif = StartsWith(data, position, "Exif\0\0") ? Copy(data, position + 6, size - 6) : Copy(data, position, size);
				else if (id == 0x0424)
					Xmp = Encoding.UTF8.GetString(data, position, size);
				position += (size + 1) & ~1;
			}
		}

		public ExifDictionary GetExif(bool withThumbnail)
		{
			return Exif == null ? null : ExifDictionary._Read(Exif, withThumbnail);
		}

		public IptcDictionary GetIptc()
		{
			return Iptc == null ? null : IptcDictionary._Read(Iptc);
		}

		/// <summary>
		/// The image with the metadata as ImageMagick's profiles, which it writes into the file.
		/// </summary>
		public static void SetProfiles(ImageMagick.MagickImage image, ExifDictionary exif, IptcDictionary iptc, string xmp)
		{
			if (exif != null)
			{
				byte[] tiff = exif._Save();
				byte[] block = new byte[6 + tiff.Length];
				Encoding.ASCII.GetBytes("Exif").CopyTo(block, 0);
				tiff.CopyTo(block, 6);
				image.SetProfile(new ImageMagick.ExifProfile(block));
			}
			if (iptc != null)
				image.SetProfile(new ImageMagick.IptcProfile(iptc._Save()));
			if (!string.IsNullOrEmpty(xmp))
				image.SetProfile(new ImageMagick.XmpProfile(Encoding.UTF8.GetBytes(xmp)));
		}

		private static bool StartsWith(byte[] data, int position, string signature)
		{
			if (position < 0 || position + signature.Length > data.Length)
				return false;
			for (int i = 0; i < signature.Length; i++)
				if (data[position + i] != signature[i])
					return false;
			return true;
		}

		private static byte[] Copy(byte[] data, int position, int length)
		{
			byte[] result = new byte[Math.Max(0, length)];
			Array.Copy(data, position, result, 0, result.Length);
			return result;
		}
	}
}
