using System.Drawing;

namespace Dalrivex.GraphicsMill.WinControls
{
	/// <summary>
	/// How an ImagePrintDocument sizes, turns and fits its pictures.
	/// </summary>
	public class PrintOptions
	{
		private Font m_pFooterFont = new Font(FontFamily.GenericSansSerif, 10f);
		private Font m_pHeaderFont = new Font(FontFamily.GenericSansSerif, 10f);
		private Size m_pPlaceholderSize;
		private bool m_bPlaceholderAutoRotate = true;
		private bool m_bImageAutoRotate = true;
		private bool m_bFooterEnabled;
		private ImageFitMode m_enuImageFitMode = ImageFitMode.Crop;

		public Font FooterFont
		{
			get
			{
				return m_pFooterFont;
			}
			set
			{
				m_pFooterFont = value;
			}
		}

		public Font HeaderFont
		{
			get
			{
				return m_pHeaderFont;
			}
			set
			{
				m_pHeaderFont = value;
			}
		}

		/// <summary>
		/// The size of a placeholder that has none of its own, in hundredths of an inch; empty for
		/// the picture's real size.
		/// </summary>
		public Size PlaceholderSize
		{
			get
			{
				return m_pPlaceholderSize;
			}
			set
			{
				m_pPlaceholderSize = value;
			}
		}

		/// <summary>
		/// Whether a placeholder is turned to the orientation (portrait or landscape) of its picture.
		/// </summary>
		public bool PlaceholderAutoRotate
		{
			get
			{
				return m_bPlaceholderAutoRotate;
			}
			set
			{
				m_bPlaceholderAutoRotate = value;
			}
		}

		/// <summary>
		/// Whether a picture is turned by 90 degrees when its orientation differs from its
		/// placeholder's.
		/// </summary>
		public bool ImageAutoRotate
		{
			get
			{
				return m_bImageAutoRotate;
			}
			set
			{
				m_bImageAutoRotate = value;
			}
		}

		/// <summary>
		/// Whether each placeholder's footer is printed under its picture, in the footer font.
		/// </summary>
		public bool FooterEnabled
		{
			get
			{
				return m_bFooterEnabled;
			}
			set
			{
				m_bFooterEnabled = value;
			}
		}

		public ImageFitMode ImageFitMode
		{
			get
			{
				return m_enuImageFitMode;
			}
			set
			{
				m_enuImageFitMode = value;
			}
		}
	}
}
