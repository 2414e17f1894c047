/*
 * Holds pipeline transforms that resize, rotate, overlay or colour-convert images. Resize has two
 * paths: CMYK images are resized in ApplyTo through ImageMagick, and other images go through the
 * base class to Apply, which resamples 32-bit BGRA pixels with ImageMagick. Rotate draws the
 * source with GDI+ onto a larger canvas. Combiner and ColorConverter work only through ApplyTo;
 * their Apply throws NotSupportedException.
 */
using System;

namespace Dalrivex.GraphicsMill.Transforms
{
	/// <summary>
	/// The Filter property of Resize maps each value to an ImageMagick filter; High, and any
	/// unnamed value, gets Lanczos.
	/// </summary>
	public enum ResizeInterpolationMode
	{
		NearestNeighbor,
		Low,
		Medium,
		High,
	}

	/// <summary>
	/// Resizes to width x height (Exact) or to the largest size inside that box that keeps the
	/// proportions (PreserveAll).
	/// </summary>
	public class Resize : BitmapTransform
	{
		private readonly int m_intWidth;
		private readonly int m_intHeight;
		private readonly ResizeInterpolationMode m_enuInterpolationMode;
		private readonly ResizeMode m_enuResizeMode;

		public Resize(int width, int height, ResizeInterpolationMode interpolationMode, ResizeMode resizeMode)
		{
			m_intWidth = width;
			m_intHeight = height;
			m_enuInterpolationMode = interpolationMode;
			m_enuResizeMode = resizeMode;
		}

		/// <summary>
		/// Any mode but PreserveAll returns the requested box unchanged. PreserveAll scales by the
		/// smaller of the two ratios and clamps each side to at least 1. For example, 400x200 into
		/// a 100x100 box gives scale min(0.25, 0.5) = 0.25, so the result is 100x50.
		/// </summary>
		private System.Drawing.Size TargetSize(int width, int height)
		{
			if (m_enuResizeMode != ResizeMode.PreserveAll)
				return new System.Drawing.Size(m_intWidth, m_intHeight);
			double scale = Math.Min((double)m_intWidth / width, (double)m_intHeight / height);
			return new System.Drawing.Size(Math.Max(1, (int)Math.Round(width * scale)), Math.Max(1, (int)Math.Round(height * scale)));
		}

		/// <summary>
		/// ImageMagick's filter for the interpolation mode (libgdiplus ignores GDI+'s modes).
		/// </summary>
		private ImageMagick.FilterType Filter
		{
			get
			{
				return m_enuInterpolationMode == ResizeInterpolationMode.NearestNeighbor ? ImageMagick.FilterType.Point
					: m_enuInterpolationMode == ResizeInterpolationMode.Low ? ImageMagick.FilterType.Triangle
					: m_enuInterpolationMode == ResizeInterpolationMode.Medium ? ImageMagick.FilterType.Catrom : ImageMagick.FilterType.Lanczos;
			}
		}

		/// <summary>
		/// The source resampled to size by ImageMagick with the filter given, as 32-bit ARGB.
		/// </summary>
		internal static System.Drawing.Bitmap Resample(System.Drawing.Bitmap source, System.Drawing.Size size, ImageMagick.FilterType filter)
		{
			// The buffer holds four bytes a pixel with no row padding, which is the layout
			// ReadPixels expects for the BGRA map below.
			byte[] pixels = new byte[source.Width * source.Height * 4];
			Buffer.BlockCopy(GetPixels(source), 0, pixels, 0, pixels.Length);
			using (ImageMagick.MagickImage image = new ImageMagick.MagickImage())
			{
				image.ReadPixels(pixels, new ImageMagick.PixelReadSettings((uint)source.Width, (uint)source.Height, ImageMagick.StorageType.Char, "BGRA"));
				image.FilterType = filter;
				// IgnoreAspectRatio makes ImageMagick produce exactly the given size. The
				// proportions were already settled by TargetSize, or by the caller for the
				// TransformsProvider path.
				image.Resize(new ImageMagick.MagickGeometry((uint)size.Width, (uint)size.Height) { IgnoreAspectRatio = true });
				pixels = image.GetPixels().ToByteArray("BGRA");
			}
			// The BGRA bytes are packed back four to an int, one int a pixel, for ToBitmap.
			int[] result = new int[size.Width * size.Height];
			Buffer.BlockCopy(pixels, 0, result, 0, pixels.Length);
			return ToBitmap(result, size.Width, size.Height);
		}

		internal override Bitmap ApplyTo(Bitmap input)
		{
			// Only CMYK input takes the direct ImageMagick path below.
			if (!input.IsCmyk)
				return base.ApplyTo(input);
			System.Drawing.Size size = TargetSize(input.Width, input.Height);
			// The clone is overwritten by SetPixels with the resized CMYK pixels from the
			// ImageMagick image.
			Bitmap result = input.Clone();
			using (ImageMagick.MagickImage image = input.ToMagickImage(false))
			{
				image.FilterType = Filter;
				image.Resize(new ImageMagick.MagickGeometry((uint)size.Width, (uint)size.Height) { IgnoreAspectRatio = true });
				result.SetPixels(image, ColorSpace.Cmyk, false);
			}
			return result;
		}

		internal override System.Drawing.Bitmap Apply(System.Drawing.Bitmap source, Action<int, int> progress)
		{
			System.Drawing.Size size = TargetSize(source.Width, source.Height);
			System.Drawing.Bitmap result = Resample(source, size, Filter);
			// Resample always returns ARGB. A source without alpha gets a 24-bit copy, and the
			// using block disposes the ARGB intermediate.
			if (!System.Drawing.Image.IsAlphaPixelFormat(source.PixelFormat))
				using (System.Drawing.Bitmap argb = result)
					result = argb.Clone(new System.Drawing.Rectangle(0, 0, size.Width, size.Height), System.Drawing.Imaging.PixelFormat.Format24bppRgb);
			// Progress is reported once, as complete, because the resampling runs in a single
			// call.
			progress(1, 1);
			return result;
		}
	}

	/// <summary>
	/// Rotates by the angle in degrees (clockwise); the bounds grow to hold the whole image, the
	/// corners filled with the background colour.
	/// </summary>
	public class Rotate : BitmapTransform
	{
		private readonly float m_fltAngle;
		private readonly RgbColor m_pBackground;

		public Rotate(float angle, RgbColor background, InterpolationMode interpolationMode)
		{
			m_fltAngle = angle;
			m_pBackground = background;
		}

		internal override System.Drawing.Bitmap Apply(System.Drawing.Bitmap source, Action<int, int> progress)
		{
			double radians = m_fltAngle * Math.PI / 180;
			double cos = Math.Abs(Math.Cos(radians)), sin = Math.Abs(Math.Sin(radians));
			// The bounding box of a w x h image turned by the angle is w|cos| + h|sin| by w|sin| +
			// h|cos|. The 0.001 keeps rounding noise from adding a pixel: at 90 degrees, cos is
			// about 6e-17, so a 100x50 source gives ceil(50 - 0.001) = 50 wide and 100 high.
			int width = Math.Max(1, (int)Math.Ceiling(source.Width * cos + source.Height * sin - 0.001));
			int height = Math.Max(1, (int)Math.Ceiling(source.Width * sin + source.Height * cos - 0.001));
			System.Drawing.Bitmap result = new System.Drawing.Bitmap(width, height, System.Drawing.Imaging.PixelFormat.Format32bppArgb);
			using (System.Drawing.Graphics g = System.Drawing.Graphics.FromImage(result))
			{
				g.Clear(m_pBackground.ToGdiplusColor());
				g.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.HighQualityBicubic;
				// GDI+ prepends these transforms, so each drawn point is first rotated about the
				// origin and then moved to the canvas centre. Drawing the source centred on the
				// origin therefore turns it about its own middle.
				g.TranslateTransform(width / 2f, height / 2f);
				g.RotateTransform(m_fltAngle);
				g.DrawImage(source, -source.Width / 2f, -source.Height / 2f, source.Width, source.Height);
			}
			progress(1, 1);
			return result;
		}
	}

	public class CombinerOnInitEventArgs : EventArgs
	{
		/// <summary>
		/// These hold the sizes passed to OnInit handlers, of the image below and of the top image.
		/// </summary>
		private readonly System.Drawing.Size m_objImageParams;
		private readonly System.Drawing.Size m_objTopImageParams;

		internal CombinerOnInitEventArgs(System.Drawing.Size imageParams, System.Drawing.Size topImageParams)
		{
			m_objImageParams = imageParams;
			m_objTopImageParams = topImageParams;
		}

		/// <summary>
		/// The size of the image under the top image.
		/// </summary>
		public System.Drawing.Size ImageParams
		{
			get
			{
				return m_objImageParams;
			}
		}

		/// <summary>
		/// The size of the top image produced by TopImage.
		/// </summary>
		public System.Drawing.Size TopImageParams
		{
			get
			{
				return m_objTopImageParams;
			}
		}
	}

	/// <summary>
	/// Draws TopImage (a bitmap or the result of a pipeline) over each image at X, Y.
	/// </summary>
	public class Combiner : BitmapTransform
	{
		private Codecs.PipelineElement m_pTopImage;
		private CombineMode m_enuMode;
		private int m_intX;
		private int m_intY;
		private bool m_blnAutoDisposeTopImage;

		/// <summary>
		/// Raised once the sizes of both images are known, before drawing.
		/// </summary>
		public event EventHandler<CombinerOnInitEventArgs> OnInit;

		public Codecs.PipelineElement TopImage
		{
			get
			{
				return m_pTopImage;
			}
			set
			{
				m_pTopImage = value;
			}
		}

		public CombineMode Mode
		{
			get
			{
				return m_enuMode;
			}
			set
			{
				m_enuMode = value;
			}
		}

		public int X
		{
			get
			{
				return m_intX;
			}
			set
			{
				m_intX = value;
			}
		}

		public int Y
		{
			get
			{
				return m_intY;
			}
			set
			{
				m_intY = value;
			}
		}

		public bool AutoDisposeTopImage
		{
			get
			{
				return m_blnAutoDisposeTopImage;
			}
			set
			{
				m_blnAutoDisposeTopImage = value;
			}
		}

		internal override Bitmap ApplyTo(Bitmap input)
		{
			Bitmap result = input.Clone();
			// The top image is produced anew on each call and disposed after drawing. It is not
			// cached between images.
			using (Bitmap top = m_pTopImage.Process(null))
			{
				// Copying the event to a local keeps the null check and the call on the same
				// delegate.
				EventHandler<CombinerOnInitEventArgs> handler = OnInit;
				if (handler != null)
					handler(this, new CombinerOnInitEventArgs(new System.Drawing.Size(input.Width, input.Height), new System.Drawing.Size(top.Width, top.Height)));
				// The top image is drawn at its own size with its corner at X, Y on the copy. The
				// input is left as it was.
				top.Draw(result, m_intX, m_intY, top.Width, top.Height, m_enuMode);
			}
			// With AutoDisposeTopImage set, the pipeline element is disposed after its first use.
			if (m_blnAutoDisposeTopImage)
				m_pTopImage.Dispose();
			return result;
		}

		internal override System.Drawing.Bitmap Apply(System.Drawing.Bitmap source, Action<int, int> progress)
		{
			throw new NotSupportedException();
		}
	}

	/// <summary>
	/// Converts each image to the colour space of DestinationProfile, through the profiles when
	/// the engine is Lcms.
	/// </summary>
	public class ColorConverter : BitmapTransform
	{
		private ColorProfile m_pDestinationProfile;
		private ColorManagementEngine m_enuEngine;

		public ColorProfile DestinationProfile
		{
			get
			{
				return m_pDestinationProfile;
			}
			set
			{
				m_pDestinationProfile = value;
			}
		}

		public ColorManagementEngine ColorManagementEngine
		{
			get
			{
				return m_enuEngine;
			}
			set
			{
				m_enuEngine = value;
			}
		}

		internal override Bitmap ApplyTo(Bitmap input)
		{
			Bitmap result = input.Clone();
			// The profile and engine must be set before Convert. DestinationProfile must not be
			// null, because its ColorSpace is read next.
			result.ColorManagement.DestinationProfile = m_pDestinationProfile;
			result.ColorManagement.ColorManagementEngine = m_enuEngine;
			// The alpha channel is kept when the image has one.
			result.ColorManagement.Convert(m_pDestinationProfile.ColorSpace, result.HasAlpha, false);
			return result;
		}

		internal override System.Drawing.Bitmap Apply(System.Drawing.Bitmap source, Action<int, int> progress)
		{
			throw new NotSupportedException();
		}
	}
}
