/*
 * Factory methods build each colour class, and CmykColor and GrayScaleColor convert themselves to
 * System.Drawing colours for display.
 */
namespace Dalrivex.GraphicsMill
{
	public abstract partial class Color
	{
		/// <summary>
		/// System.Drawing's FromArgb with three ints gives alpha 255 and throws ArgumentException
		/// for any value outside 0-255.
		/// </summary>
		public static RgbColor FromRgb(int red, int green, int blue)
		{
			return new RgbColor(System.Drawing.Color.FromArgb(red, green, blue));
		}

		public static RgbColor FromArgb(byte alpha, byte red, byte green, byte blue)
		{
			return new RgbColor(System.Drawing.Color.FromArgb(alpha, red, green, blue));
		}

		public static CmykColor FromAcmyk(byte alpha, byte cyan, byte magenta, byte yellow, byte black)
		{
			return new CmykColor(alpha, cyan, magenta, yellow, black);
		}

		public static GrayScaleColor FromAGrayScale(byte alpha, byte level)
		{
			return new GrayScaleColor(alpha, level);
		}
	}

	public partial class RgbColor
	{
		/// <summary>
		/// Each call returns a new RgbColor.
		/// </summary>
		public static RgbColor Red { get { return new RgbColor(System.Drawing.Color.Red); } }
		public static RgbColor Green { get { return new RgbColor(System.Drawing.Color.Green); } }
		public static RgbColor Yellow { get { return new RgbColor(System.Drawing.Color.Yellow); } }
		public static RgbColor LightGray { get { return new RgbColor(System.Drawing.Color.LightGray); } }
	}

	/// <summary>
	/// A CMYK colour with alpha; shown in RGB by the plain conversion.
	/// </summary>
	public partial class CmykColor : Color
	{
		private byte m_bytA, m_bytC, m_bytM, m_bytY, m_bytK;

		internal CmykColor(byte alpha, byte cyan, byte magenta, byte yellow, byte black)
		{
			m_bytA = alpha; m_bytC = cyan; m_bytM = magenta; m_bytY = yellow; m_bytK = black;
		}

		/// <summary>
		/// Each RGB channel is (255 - ink) * (255 - K) / 255 with integer division, and alpha is
		/// kept. C=0, M=255, Y=255, K=0 gives 255, 0, 0; C=0 with K=128 gives 255 * 127 / 255 =
		/// 127.
		/// </summary>
		public override System.Drawing.Color ToGdiplusColor()
		{
			return System.Drawing.Color.FromArgb(m_bytA, (255 - m_bytC) * (255 - m_bytK) / 255,
				(255 - m_bytM) * (255 - m_bytK) / 255, (255 - m_bytY) * (255 - m_bytK) / 255);
		}
	}

	/// <summary>
	/// A grey level with alpha.
	/// </summary>
	public partial class GrayScaleColor : Color
	{
		private byte m_bytA, m_bytL;

		internal GrayScaleColor(byte alpha, byte level)
		{
			m_bytA = alpha; m_bytL = level;
		}

		/// <summary>
		/// The level fills red, green and blue alike, so level 128 shows as (128, 128, 128) with
		/// the stored alpha.
		/// </summary>
		public override System.Drawing.Color ToGdiplusColor()
		{
			return System.Drawing.Color.FromArgb(m_bytA, m_bytL, m_bytL, m_bytL);
		}
	}
}
