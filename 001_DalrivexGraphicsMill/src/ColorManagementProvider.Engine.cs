namespace Dalrivex.GraphicsMill
{
	public sealed partial class ColorManagementProvider
	{
		/// <summary>
		/// The profile of the colour space that Convert converts to.
		/// </summary>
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

		private ColorProfile m_pDestinationProfile;

		public ColorManagementEngine ColorManagementEngine
		{
			get
			{
				return m_blnColorManagementEnabled ? ColorManagementEngine.Lcms : ColorManagementEngine.None;
			}
			set
			{
				m_blnColorManagementEnabled = value != ColorManagementEngine.None;
			}
		}

		/// <summary>
		/// Converts to the colour space, through DestinationProfile when the engine is Lcms.
		/// </summary>
		public void Convert(ColorSpace colorSpace, bool alpha, bool extended)
		{
			if (m_pDestinationProfile != null && m_pDestinationProfile.ColorSpace == colorSpace)
			{
				if (colorSpace == ColorSpace.Cmyk)
					m_pCmykColorProfile = m_pDestinationProfile;
				else if (colorSpace == ColorSpace.GrayScale)
					m_pGrayScaleColorProfile = m_pDestinationProfile;
				else
					m_pRgbColorProfile = m_pDestinationProfile;
			}
			ConvertToContinuous(colorSpace, alpha, extended);
		}
	}
}
