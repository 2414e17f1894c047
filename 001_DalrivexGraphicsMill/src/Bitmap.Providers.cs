using Dalrivex.GraphicsMill.Transforms;

namespace Dalrivex.GraphicsMill
{
	public partial class Bitmap
	{
		/// <summary>
		/// The colours of an indexed bitmap (empty for other pixel formats).
		/// </summary>
		public ColorPalette Palette
		{
			get
			{
				if (m_pGdiBitmap == null)
					throw new Exception("The bitmap is empty.");
				return new ColorPalette(m_pGdiBitmap.Palette.Entries);
			}
		}

		public TransformsProvider Transforms
		{
			get
			{
				return new TransformsProvider(this);
			}
		}

		public ColorManagementProvider ColorManagement
		{
			get
			{
				if (m_pColorManagement == null)
					m_pColorManagement = new ColorManagementProvider(this);
				return m_pColorManagement;
			}
		}
	}
}
