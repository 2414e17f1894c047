namespace Dalrivex.GraphicsMill.Drawing
{
	/// <summary>
	/// A font that GdiGraphics draws text in: a System.Drawing font (sizes in points).
	/// </summary>
	public class Font
	{
		private readonly System.Drawing.Font m_pFont;

		public Font(string name, float size)
		{
			m_pFont = new System.Drawing.Font(name, size);
		}

		public Font(System.Drawing.Font font)
		{
			if (font == null)
				throw new System.ArgumentNullException("font");
			m_pFont = (System.Drawing.Font)font.Clone();
		}

		public static explicit operator System.Drawing.Font(Font font)
		{
			return font.m_pFont;
		}
	}
}
