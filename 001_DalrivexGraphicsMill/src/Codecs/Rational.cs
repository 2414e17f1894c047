/*
 * Holds EXIF fractions as a dividend and divider: signed in Rational, unsigned in
 * UnsignedRational. Neither class divides, reduces or checks the divider, so a zero divider is
 * kept and printed as it is.
 */
namespace Dalrivex.GraphicsMill.Codecs
{
	/// <summary>
	/// A signed fraction, as EXIF stores SRATIONAL values; written "Dividend/Divider".
	/// </summary>
	public class Rational
	{
		private int m_intDividend;
		/// <summary>
		/// A new fraction is 0/1, not 0/0; UnsignedRational starts the same way.
		/// </summary>
		private int m_intDivider = 1;

		public Rational()
		{
		}

		public Rational(int dividend, int divider)
		{
			m_intDividend = dividend;
			m_intDivider = divider;
		}

		public int Dividend
		{
			get
			{
				return m_intDividend;
			}
			set
			{
				m_intDividend = value;
			}
		}

		public int Divider
		{
			get
			{
				return m_intDivider;
			}
			set
			{
				m_intDivider = value;
			}
		}

		public override string ToString()
		{
			// Joins the two numbers as they are: dividend -3 and divider 2 give "-3/2", and 4/2
			// stays "4/2".
			return m_intDividend + "/" + m_intDivider;
		}
	}

	/// <summary>
	/// An unsigned fraction, as EXIF stores RATIONAL values; written "Dividend/Divider".
	/// </summary>
	public class UnsignedRational
	{
		private uint m_uintDividend;
		private uint m_uintDivider = 1;

		public UnsignedRational()
		{
		}

		public UnsignedRational(uint dividend, uint divider)
		{
			m_uintDividend = dividend;
			m_uintDivider = divider;
		}

		public uint Dividend
		{
			get
			{
				return m_uintDividend;
			}
			set
			{
				m_uintDividend = value;
			}
		}

		public uint Divider
		{
			get
			{
				return m_uintDivider;
			}
			set
			{
				m_uintDivider = value;
			}
		}

		public override string ToString()
		{
			return m_uintDividend + "/" + m_uintDivider;
		}
	}
}
