namespace Dalrivex.GraphicsMill.Codecs
{
	/// <summary>
	/// What an EXIF item holds: the type of its values and how many there are (-1 for any number).
	/// </summary>
	public class ExifItemInfo
	{
		private readonly System.Type m_pType;
		private readonly int m_intValueCount;

		internal ExifItemInfo(System.Type type, int valueCount)
		{
			m_pType = type;
			m_intValueCount = valueCount;
		}

		/// <summary>
		/// Int64 (SHORT, LONG), Int32 (signed), UnsignedRational, Rational, String, or Byte[] for
		/// BYTE and UNDEFINED data.
		/// </summary>
		public System.Type Type
		{
			get
			{
				return m_pType;
			}
		}

		public int ValueCount
		{
			get
			{
				return m_intValueCount;
			}
		}
	}
}
