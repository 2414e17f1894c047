namespace Dalrivex.GraphicsMill
{
	public partial class Bitmap
	{
		/// <summary>
		/// Pixels per inch across; 0 for an empty bitmap.
		/// </summary>
		public float HorizontalResolution
		{
			get
			{
				return m_pGdiBitmap == null ? 0 : m_pGdiBitmap.HorizontalResolution;
			}
		}

		public float VerticalResolution
		{
			get
			{
				return m_pGdiBitmap == null ? 0 : m_pGdiBitmap.VerticalResolution;
			}
		}
	}
}
