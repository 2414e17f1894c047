using System;

namespace Dalrivex.GraphicsMill.Transforms
{
	/// <summary>
	/// Converts a bitmap to DestinationPixelFormat (an RGB format), keeping its colours. Colour
	/// management (ICC profiles) takes part only when enabled and a profile is at hand; the RGB
	/// formats converted here carry none.
	/// </summary>
	public class PixelFormatConverter : BitmapTransform
	{
		private PixelFormat m_enuDestinationPixelFormat = PixelFormat.Format24bppRgb;
		private bool m_bColorManagementEnabled = true;

		public PixelFormat DestinationPixelFormat
		{
			get
			{
				return m_enuDestinationPixelFormat;
			}
			set
			{
				m_enuDestinationPixelFormat = value;
			}
		}

		public bool ColorManagementEnabled
		{
			get
			{
				return m_bColorManagementEnabled;
			}
			set
			{
				m_bColorManagementEnabled = value;
			}
		}

		internal override System.Drawing.Bitmap Apply(System.Drawing.Bitmap source, Action<int, int> progress)
		{
			System.Drawing.Bitmap result = ColorManagementProvider.Redraw(source, source.Width, source.Height, Bitmap.ToGdiPixelFormat(m_enuDestinationPixelFormat));
			progress(1, 1);
			return result;
		}
	}
}
