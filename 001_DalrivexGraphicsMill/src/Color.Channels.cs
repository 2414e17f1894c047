/*
 * Reads single channel values from each colour class, naming the channels by the colour's space.
 * RgbColor answers Red, Green and Blue; CmykColor answers Cyan, Magenta, Yellow and Black;
 * GrayScaleColor answers only Channel0.
 */
namespace Dalrivex.GraphicsMill
{
	/// <summary>
	/// The channels of a colour, by name in its colour space (Channel0 is a grayscale colour's one).
	/// </summary>
	public enum ColorChannel
	{
		Channel0,
		Red,
		Green,
		Blue,
		Cyan,
		Magenta,
		Yellow,
		Black,
	}

	public abstract partial class Color
	{
		public abstract ColorSpace ColorSpace
		{
			get;
		}

		/// <summary>
		/// The value (0-255) of one of the colour's channels.
		/// </summary>
		public abstract byte GetChannel(ColorChannel channel);
	}

	public partial class RgbColor
	{
		public override ColorSpace ColorSpace
		{
			get
			{
				return ColorSpace.Rgb;
			}
		}

		/// <summary>
		/// Returns the byte of the stored System.Drawing colour; any other channel throws
		/// ArgumentOutOfRangeException.
		/// </summary>
		public override byte GetChannel(ColorChannel channel)
		{
			switch (channel)
			{
				case ColorChannel.Red:
					return m_pColor.R;
				case ColorChannel.Green:
					return m_pColor.G;
				case ColorChannel.Blue:
					return m_pColor.B;
				default:
					throw new System.ArgumentOutOfRangeException("channel");
			}
		}
	}

	public partial class CmykColor
	{
		public override ColorSpace ColorSpace
		{
			get
			{
				return ColorSpace.Cmyk;
			}
		}

		/// <summary>
		/// Returns the stored byte as given, with no conversion from RGB; any other channel,
		/// including Channel0, throws.
		/// </summary>
		public override byte GetChannel(ColorChannel channel)
		{
			switch (channel)
			{
				case ColorChannel.Cyan:
					return m_bytC;
				case ColorChannel.Magenta:
					return m_bytM;
				case ColorChannel.Yellow:
					return m_bytY;
				case ColorChannel.Black:
					return m_bytK;
				default:
					throw new System.ArgumentOutOfRangeException("channel");
			}
		}
	}

	public partial class GrayScaleColor
	{
		public override ColorSpace ColorSpace
		{
			get
			{
				return ColorSpace.GrayScale;
			}
		}

		/// <summary>
		/// Channel0 is the grey level; every other channel throws.
		/// </summary>
		public override byte GetChannel(ColorChannel channel)
		{
			if (channel != ColorChannel.Channel0)
				throw new System.ArgumentOutOfRangeException("channel");
			return m_bytL;
		}
	}
}
