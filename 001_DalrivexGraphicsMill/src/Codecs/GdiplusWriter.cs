using System;
using System.Drawing.Imaging;
using System.IO;

namespace Dalrivex.GraphicsMill.Codecs
{
	/// <summary>
	/// Writes one image in a format that GDI+ encodes (BMP, JPEG, PNG, GIF, TIFF).
	/// </summary>
	internal sealed class GdiplusWriter : FormatWriter
	{
		private Stream m_pStream;

		public GdiplusWriter(CodecInfo info)
		{
			_Info.MediaFormat = info.MediaFormat;
			_Info.Name = info.Name;
			_Info.Description = info.Description;
			_Info.FilterString = info.FilterString;
		}

		public override object Clone()
		{
			return new GdiplusWriter(_Info);
		}

		public override IFrame GetEmptyFrame()
		{
			return new Frame();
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
			// Only JPEG and TIFF hold CMYK: the others are written from the RGB copy that the viewer shows,
			// converted through the profiles when the bitmap's colour management is on.
			if (bitmap.IsCmyk && MediaFormat != Codecs.MediaFormat.Jpeg && MediaFormat != Codecs.MediaFormat.Tiff)
			{
				using (Bitmap rgb = new Bitmap(bitmap.ToRgbGdiBitmap(bitmap.ColorManagement.ColorManagementEnabled)))
					_SaveFrame(frame, rgb);
				return;
			}

			// Encoded in memory first: GDI+ seeks in what it writes, and not every stream can. GDI+
			// holds no CMYK: ImageMagick writes those pixels, with their profile.
			using (MemoryStream encoded = new MemoryStream())
			{
				if (bitmap.IsCmyk)
					using (ImageMagick.MagickImage image = bitmap.ToMagickImage(true))
						image.Write(encoded, (ImageMagick.MagickFormat)Enum.Parse(typeof(ImageMagick.MagickFormat), _Info.Name, true));
				else
					bitmap._GdiBitmap.Save(encoded, ImageFormatOf(MediaFormat));
				if (MediaFormat == Codecs.MediaFormat.Bmp)
				{
					// libgdiplus writes 96 dpi: the header's pixels per metre (at 38 and 42) take the bitmap's.
					encoded.Position = 38;
					encoded.Write(BitConverter.GetBytes((int)Math.Round(bitmap.HorizontalResolution / 0.0254)), 0, 4);
					encoded.Write(BitConverter.GetBytes((int)Math.Round(bitmap.VerticalResolution / 0.0254)), 0, 4);
				}
				if (MediaFormat != Codecs.MediaFormat.Png)
				{
					encoded.WriteTo(m_pStream);
					return;
				}
				// libgdiplus writes no resolution nor profile: ImageMagick writes the PNG with them (an
				// sRGB profile too, not as an sRGB chunk).
				using (ImageMagick.MagickImage image = new ImageMagick.MagickImage(encoded.ToArray()))
				{
					bitmap.SetFileSettings(image);
					image.Settings.SetDefine(ImageMagick.MagickFormat.Png, "preserve-iCCP", "true");
					image.Write(m_pStream, ImageMagick.MagickFormat.Png);
				}
			}
		}

		private static ImageFormat ImageFormatOf(long mediaFormat)
		{
			switch (mediaFormat)
			{
				case Codecs.MediaFormat.Bmp:
					return ImageFormat.Bmp;
				case Codecs.MediaFormat.Jpeg:
					return ImageFormat.Jpeg;
				case Codecs.MediaFormat.Png:
					return ImageFormat.Png;
				case Codecs.MediaFormat.Gif:
					return ImageFormat.Gif;
				default:
					return ImageFormat.Tiff;
			}
		}
	}
}
