using System.IO;

namespace Dalrivex.GraphicsMill.Codecs
{
	/// <summary>
	/// Writes one image as a JPEG file, with the EXIF (and its thumbnail), IPTC and XMP metadata
	/// set on the writer. ImageMagick encodes the file and embeds the metadata.
	/// </summary>
	public sealed class JpegWriter : FormatWriter
	{
		private Stream m_pStream;
		private ExifDictionary m_pExif;
		private IptcDictionary m_pIptc;
		private string m_strXmp;

		public JpegWriter()
		{
			_Info.MediaFormat = Codecs.MediaFormat.Jpeg;
			_Info.Name = "JPEG";
			_Info.Description = "JPEG Files";
			_Info.FilterString = "*.jpg;*.jpeg;*.jpe";
		}

		public JpegWriter(string fileName) : this()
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
			return new JpegWriter();
		}

		public override IFrame GetEmptyFrame()
		{
			return new Frame();
		}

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

		internal override void _OpenWriter(Stream stream)
		{
			m_pStream = stream;
		}

		internal override void _CloseWriter()
		{
			m_pStream = null;
		}

		internal override void _SaveFrame(Frame frame, Bitmap bitmap)
		{
			if (_WrittenFrameCount > 0)
				throw new Exception("This writer holds one frame.");
			using (ImageMagick.MagickImage image = bitmap.ToMagickImage(true))
			{
				// JPEG holds no alpha: ImageMagick writes grey-looking pixels as RGB only for true colour.
				if (image.Settings.ColorType == ImageMagick.ColorType.TrueColorAlpha)
					image.Settings.ColorType = ImageMagick.ColorType.TrueColor;
				// A JPEG holds whole dots per inch, which ImageMagick would cut off: the nearest.
				image.Density = new ImageMagick.Density(System.Math.Round(image.Density.X), System.Math.Round(image.Density.Y), image.Density.Units);
				MetadataBlocks.SetProfiles(image, m_pExif, m_pIptc, m_strXmp);
				// ImageMagick writes the EXIF orientation and resolution from the image's: the items'.
				ImageMagick.IExifProfile exif = image.GetExifProfile();
				if (exif != null)
				{
					ImageMagick.IExifValue<ushort> orientation = exif.GetValue(ImageMagick.ExifTag.Orientation), unit = exif.GetValue(ImageMagick.ExifTag.ResolutionUnit);
					ImageMagick.IExifValue<ImageMagick.Rational> x = exif.GetValue(ImageMagick.ExifTag.XResolution), y = exif.GetValue(ImageMagick.ExifTag.YResolution);
					if (orientation != null)
						image.Orientation = (ImageMagick.OrientationType)orientation.Value;
					if (x != null && y != null)
						image.Density = new ImageMagick.Density(x.Value.ToDouble(), y.Value.ToDouble(), unit == null ? ImageMagick.DensityUnit.Undefined : (ImageMagick.DensityUnit)(unit.Value - 1));
				}
				JpegFrame options = frame as JpegFrame;
				if (options != null)
				{
					image.Quality = (uint)options._Quality;
					if (options._Progressive)
						image.Settings.Interlace = ImageMagick.Interlace.Plane;
				}
				image.Write(m_pStream, ImageMagick.MagickFormat.Jpeg);
			}
		}
	}
}
