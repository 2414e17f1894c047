namespace Dalrivex.GraphicsMill
{
	/// <summary>
	/// The colours of an indexed bitmap, by index.
	/// </summary>
	public sealed partial class ColorPalette
	{
		private readonly System.Drawing.Color[] m_aEntries;

		internal ColorPalette(System.Drawing.Color[] entries)
		{
			m_aEntries = entries;
		}

		public int Count
		{
			get
			{
				return m_aEntries.Length;
			}
		}

		public System.Drawing.Color this[int index]
		{
			get
			{
				return m_aEntries[index];
			}
		}
	}
}
