using System.Drawing;

namespace Dalrivex.GraphicsMill.WinControls
{
	/// <summary>
	/// The border that the viewer draws around the image.
	/// </summary>
	public partial class BitmapViewer
	{
		private System.Drawing.Color m_objWorkspaceBorderColor = System.Drawing.Color.DimGray;
		private int m_intWorkspaceBorderWidth;

		public System.Drawing.Color WorkspaceBorderColor
		{
			get
			{
				return m_objWorkspaceBorderColor;
			}
			set
			{
				m_objWorkspaceBorderColor = value;
				Invalidate();
			}
		}

		/// <summary>
		/// The width of the border around the image, in pixels of the control; 0 for none.
		/// </summary>
		public int WorkspaceBorderWidth
		{
			get
			{
				return m_intWorkspaceBorderWidth;
			}
			set
			{
				m_intWorkspaceBorderWidth = value;
				Invalidate();
			}
		}

		private void PaintWorkspaceBorder(Graphics graphics)
		{
			if (m_intWorkspaceBorderWidth <= 0)
				return;
			Rectangle image = ImageRectangle;
			using (Region border = new Region(Rectangle.Inflate(image, m_intWorkspaceBorderWidth, m_intWorkspaceBorderWidth)))
			using (SolidBrush brush = new SolidBrush(m_objWorkspaceBorderColor))
			{
				border.Exclude(image);
				graphics.FillRegion(brush, border);
			}
		}
	}
}
