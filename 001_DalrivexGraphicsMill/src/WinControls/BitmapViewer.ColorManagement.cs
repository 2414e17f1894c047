namespace Dalrivex.GraphicsMill.WinControls
{
	/// <summary>
	/// What the viewer paints: the bitmap's pixels, or for a CMYK bitmap (and, when colour
	/// management is on, for a bitmap with a profile of its own) an RGB copy made once per change,
	/// through the bitmap's profiles when colour management is on. The viewer repaints when its
	/// bitmap changes.
	/// </summary>
	public partial class BitmapViewer
	{
		private bool m_blnColorManagementEnabled;
		private System.Drawing.Bitmap m_pDisplayBitmap;

		public bool ColorManagementEnabled
		{
			get
			{
				return m_blnColorManagementEnabled;
			}
			set
			{
				m_blnColorManagementEnabled = value;
				ResetDisplayBitmap();
			}
		}

		private System.Drawing.Bitmap DisplayBitmap
		{
			get
			{
				if (!m_pBitmap.IsCmyk && !(m_blnColorManagementEnabled && m_pBitmap.ColorProfile != null))
					return m_pBitmap._GdiBitmap;
				if (m_pDisplayBitmap == null)
					m_pDisplayBitmap = m_pBitmap.ToRgbGdiBitmap(m_blnColorManagementEnabled);
				return m_pDisplayBitmap;
			}
		}

		private void WatchBitmap(Bitmap previous, Bitmap bitmap)
		{
			if (previous != null)
				previous.Changed -= Bitmap_Changed;
			if (bitmap != null)
				bitmap.Changed += Bitmap_Changed;
			ResetDisplayBitmap();
		}

		private void Bitmap_Changed(object sender, BitmapChangedEventArgs e)
		{
			ResetDisplayBitmap();
			UpdateZoom();
		}

		private void ResetDisplayBitmap()
		{
			if (m_pDisplayBitmap != null)
				m_pDisplayBitmap.Dispose();
			m_pDisplayBitmap = null;
			Invalidate();
		}
	}
}
