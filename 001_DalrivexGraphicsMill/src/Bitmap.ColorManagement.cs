using System;
using System.Drawing.Imaging;
using System.Runtime.InteropServices;

namespace Dalrivex.GraphicsMill
{
	/// <summary>
	/// Colour spaces and profiles. A CMYK bitmap holds its pixels in a 32-bit GDI+ bitmap whose
	/// four bytes are C, M, Y and K (GDI+ has no CMYK format); ImageMagick reads and converts them.
	/// </summary>
	public partial class Bitmap
	{
		private bool m_blnCmyk;
		private ColorProfile m_pColorProfile;
		private ColorManagementProvider m_pColorManagement;

		public event BitmapChangedEventHandler Changed;

		public event ProgressEventHandler Progress;

		/// <summary>
		/// The profile of the pixels' colours (the one embedded in the loaded file, or set here);
		/// null when unknown. Setting it doesn't change the pixels.
		/// </summary>
		public ColorProfile ColorProfile
		{
			get
			{
				return m_pColorProfile;
			}
			set
			{
				m_pColorProfile = value;
			}
		}

		public ColorSpace ColorSpace
		{
			get
			{
				return m_blnCmyk ? ColorSpace.Cmyk : PixelFormat == PixelFormat.Format8bppGrayScale ? ColorSpace.GrayScale : ColorSpace.Rgb;
			}
		}

		internal bool IsCmyk
		{
			get
			{
				return m_blnCmyk;
			}
			set
			{
				m_blnCmyk = value;
			}
		}

		internal void OnChanged(BitmapChangedEventArgs e)
		{
			BitmapChangedEventHandler handler = Changed;
			if (handler != null)
				handler(this, e);
		}

		internal void OnProgress(ProgressEventArgs e)
		{
			ProgressEventHandler handler = Progress;
			if (handler != null)
				handler(this, e);
		}

		/// <summary>
		/// Takes the embedded profile of a loaded image file, the resolution where GDI+ gives none
		/// (libgdiplus reads none from a BMP), and the pixels of a CMYK file, which GDI+ reads as RGB,
		/// through ImageMagick.
		/// </summary>
		internal void LoadColorSpace(byte[] data)
		{
			ColorProfile profile = null;
			bool cmyk = false;
			try
			{
				using (ImageMagick.MagickImage header = new ImageMagick.MagickImage())
				{
					header.Settings.SetDefine(ImageMagick.MagickFormat.Png, "preserve-iCCP", "true");
					header.Ping(data);
					ImageMagick.Density density = header.Density.ChangeUnits(ImageMagick.DensityUnit.PixelsPerInch);
					if (!(HorizontalResolution > 0 && VerticalResolution > 0) && density.X > 0 && density.Y > 0)
						m_pGdiBitmap.SetResolution((float)density.X, (float)density.Y);
					ImageMagick.IColorProfile embedded = header.GetColorProfile();
					if (embedded != null)
						profile = new ColorProfile(embedded.ToByteArray());
					cmyk = header.ColorSpace == ImageMagick.ColorSpace.CMYK;
				}
			}
			catch (ImageMagick.MagickException)
			{
				// Not a format that ImageMagick knows: GDI+ alone reads it.
			}
			m_blnCmyk = false;
			if (cmyk)
				using (ImageMagick.MagickImage image = new ImageMagick.MagickImage(data))
					SetPixels(image, ColorSpace.Cmyk, false);
			m_pColorProfile = profile;
			OnChanged(new BitmapChangedEventArgs());
		}

		/// <summary>
		/// A copy of the pixels for ImageMagick, in the bitmap's colour space; with the colour
		/// profile and what else a file takes (SetFileSettings) if withProfile (GDI+ writes neither
		/// CMYK nor profiles).
		/// </summary>
		internal ImageMagick.MagickImage ToMagickImage(bool withProfile)
		{
			ColorSpace colorSpace = ColorSpace;
			bool alpha = System.Drawing.Image.IsAlphaPixelFormat(m_pGdiBitmap.PixelFormat);
			System.Drawing.Imaging.PixelFormat format = colorSpace == ColorSpace.Cmyk || alpha ? System.Drawing.Imaging.PixelFormat.Format32bppArgb
				: colorSpace == ColorSpace.GrayScale ? System.Drawing.Imaging.PixelFormat.Format8bppIndexed : System.Drawing.Imaging.PixelFormat.Format24bppRgb;
			string mapping = colorSpace == ColorSpace.Cmyk ? "CMYK" : colorSpace == ColorSpace.GrayScale ? "I" : alpha ? "BGRA" : "BGR";
			byte[] pixels = new byte[Width * Height * mapping.Length];
			CopyRows(format, pixels, mapping.Length, false);
			ImageMagick.MagickImage image = new ImageMagick.MagickImage();
			image.ReadPixels(pixels, new ImageMagick.PixelReadSettings((uint)Width, (uint)Height, ImageMagick.StorageType.Char, mapping));
			if (withProfile)
				SetFileSettings(image);
			return image;
		}

		/// <summary>
		/// What an image to be written takes from the bitmap: its resolution, its colour profile and,
		/// for RGB pixels, an RGB colour type (ImageMagick writes grey-looking pixels as grey, which
		/// an RGB profile doesn't fit).
		/// </summary>
		internal void SetFileSettings(ImageMagick.MagickImage image)
		{
			// Rounded: a PNG's pixels per metre read as 299.9994 dpi.
			image.Density = new ImageMagick.Density(Math.Round(HorizontalResolution, 2), Math.Round(VerticalResolution, 2), ImageMagick.DensityUnit.PixelsPerInch);
			if (ColorSpace == ColorSpace.Rgb && !IsIndexed)
			{
				image.Settings.ColorType = image.HasAlpha ? ImageMagick.ColorType.TrueColorAlpha : ImageMagick.ColorType.TrueColor;
				image.Settings.SetDefine(ImageMagick.MagickFormat.Png, "color-type", image.HasAlpha && !image.IsOpaque ? "6" : "2");
			}
			if (m_pColorProfile != null)
				image.SetProfile(m_pColorProfile.MagickProfile);
		}

		/// <summary>
		/// Replaces the pixels with an ImageMagick image's, in the colour space given, at the
		/// resolution of the pixels replaced; RGB keeps the image's alpha channel when alpha is true.
		/// </summary>
		internal void SetPixels(ImageMagick.MagickImage image, ColorSpace colorSpace, bool alpha)
		{
			alpha = alpha && image.HasAlpha && colorSpace == ColorSpace.Rgb;
			string mapping = colorSpace == ColorSpace.Cmyk ? "CMYK" : colorSpace == ColorSpace.GrayScale ? "I" : alpha ? "BGRA" : "BGR";
			System.Drawing.Imaging.PixelFormat format = mapping.Length == 4 ? System.Drawing.Imaging.PixelFormat.Format32bppArgb
				: mapping.Length == 3 ? System.Drawing.Imaging.PixelFormat.Format24bppRgb : System.Drawing.Imaging.PixelFormat.Format8bppIndexed;
			byte[] pixels = image.GetPixels().ToByteArray(mapping);
			System.Drawing.Bitmap result = new System.Drawing.Bitmap((int)image.Width, (int)image.Height, format);
			CopyResolution(m_pGdiBitmap, result);
			_GdiBitmap = result;
			if (colorSpace == ColorSpace.GrayScale)
				SetGrayPalette(m_pGdiBitmap);
			m_blnCmyk = colorSpace == ColorSpace.Cmyk;
			CopyRows(format, pixels, mapping.Length, true);
		}

		internal void CopyRows(System.Drawing.Imaging.PixelFormat format, byte[] pixels, int bytesPerPixel, bool toBitmap)
		{
			System.Drawing.Rectangle bounds = new System.Drawing.Rectangle(0, 0, Width, Height);
			System.Drawing.Imaging.BitmapData data = m_pGdiBitmap.LockBits(bounds, toBitmap ? ImageLockMode.WriteOnly : ImageLockMode.ReadOnly, format);
			try
			{
				int row = Width * bytesPerPixel;
				for (int y = 0; y < Height; y++)
				{
					IntPtr line = new IntPtr(data.Scan0.ToInt64() + (long)y * data.Stride);
					if (toBitmap)
						Marshal.Copy(pixels, y * row, line, row);
					else
						Marshal.Copy(line, pixels, y * row, row);
				}
			}
			finally
			{
				m_pGdiBitmap.UnlockBits(data);
			}
		}

		/// <summary>
		/// An RGB GDI+ copy of a CMYK bitmap, converted through the profiles when colorManaged.
		/// </summary>
		internal System.Drawing.Bitmap ToRgbGdiBitmap(bool colorManaged)
		{
			Bitmap copy = Clone();
			copy.ColorManagement.ColorManagementEnabled = colorManaged;
			copy.ColorManagement.ConvertToContinuous(ColorSpace.Rgb, true, false);
			System.Drawing.Bitmap result = copy.m_pGdiBitmap;
			copy.m_pGdiBitmap = null;
			return result;
		}

		/// <summary>
		/// A CMYK copy of RGB pixels, which it disposes, converted by formula as ToRgbGdiBitmap(false)
		/// converts the other way; where alpha lets it through, the white of the paper shows.
		/// </summary>
		internal static System.Drawing.Bitmap ToCmykGdiBitmap(System.Drawing.Bitmap rgb)
		{
			Bitmap copy = new Bitmap(rgb);
			copy.Channels.DiscardAlpha(RgbColor.White);
			copy.ColorManagement.ConvertToContinuous(ColorSpace.Cmyk);
			return copy.m_pGdiBitmap;
		}
	}
}
