/*
 * Draws a string in the spanned rectangle with the given alignments, after the base class's
 * transform setup, using only the brush; the pen passed up is null, so no outline is drawn. Its
 * path is the whole rectangle, so bounds and hit tests cover the full box rather than the glyphs.
 */
using System.Drawing;
using System.Drawing.Drawing2D;

namespace Dalrivex.GraphicsMill.WinControls
{
	/// <summary>
	/// Text laid out in the rectangle between the two points, painted with the brush; a click
	/// anywhere in the rectangle hits it.
	/// </summary>
	public class TextVObject : ShapeVObject
	{
		private readonly string m_strText;
		private readonly Font m_pFont;
		private readonly StringAlignment m_enuHorizontalAlignment;
		private readonly StringAlignment m_enuVerticalAlignment;

		public TextVObject(string text, Font font, Brush brush, StringAlignment horizontalAlignment, StringAlignment verticalAlignment) : base(null, brush)
		{
			m_strText = text;
			m_pFont = font;
			m_enuHorizontalAlignment = horizontalAlignment;
			m_enuVerticalAlignment = verticalAlignment;
		}

		protected override void AddShape(GraphicsPath path, PointF start, PointF end)
		{
			path.AddRectangle(SpannedRectangle);
		}

		public override void Draw(Rectangle renderingRect, Graphics g, ICoordinateMapper coordinateMapper)
		{
			GraphicsState state = BeginDraw(g, coordinateMapper);
			using (StringFormat format = new StringFormat())
			{
				format.Alignment = m_enuHorizontalAlignment;
				format.LineAlignment = m_enuVerticalAlignment;
				// Alignment places the text horizontally and LineAlignment vertically within the
				// rectangle.
				g.DrawString(m_strText, m_pFont, m_pBrush, SpannedRectangle, format);
			}
			g.Restore(state);
		}
	}
}
