/*
 * Draws anti-aliased text through GDI+. Graphics wraps a System.Drawing.Graphics, and Font turns a
 * family, a size in pixels and style flags into a new System.Drawing.Font each time it is used.
 * SolidBrush carries the fill colour. GraphicsDrawer copies each image passing through into an RGB
 * or ARGB bitmap that GDI+ can draw into, hands a Graphics on that copy to its Draw handlers, and
 * returns the copy.
 */
using System;

namespace Dalrivex.GraphicsMill.Drawing
{
	/// <summary>
	/// Draws text on a Bitmap (Bitmap.GetGraphics) or in a pipeline (GraphicsDrawer).
	/// </summary>
	public class Graphics : IDisposable
	{
		private readonly System.Drawing.Graphics m_pGraphics;

		internal Graphics(System.Drawing.Graphics graphics)
		{
			m_pGraphics = graphics;
			// Set once here, so every DrawString through this wrapper, including those made by
			// Draw handlers, is anti-aliased.
			m_pGraphics.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAlias;
		}

		/// <summary>
		/// The size of the text in pixels.
		/// </summary>
		public static System.Drawing.Size MeasureString(string text, Font font)
		{
			// The 1x1 bitmap only supplies a device to measure against, so no Graphics instance is
			// needed. Size.Ceiling rounds each side up, so a measured 40.2 x 12.7 becomes 41 x 13.
			using (System.Drawing.Bitmap bitmap = new System.Drawing.Bitmap(1, 1))
			using (System.Drawing.Graphics g = System.Drawing.Graphics.FromImage(bitmap))
			using (System.Drawing.Font gdiFont = font.ToGdiplusFont())
				return System.Drawing.Size.Ceiling(g.MeasureString(text, gdiFont, System.Drawing.PointF.Empty, System.Drawing.StringFormat.GenericTypographic));
		}

		public void DrawString(string text, Font font, SolidBrush brush, System.Drawing.Point location)
		{
			// Uses the same GenericTypographic format as MeasureString, so a size measured there
			// matches text drawn here without GDI+'s default padding.
			using (System.Drawing.Font gdiFont = font.ToGdiplusFont())
			using (System.Drawing.SolidBrush gdiBrush = new System.Drawing.SolidBrush(brush.Color.ToGdiplusColor()))
				m_pGraphics.DrawString(text, gdiFont, gdiBrush, location, System.Drawing.StringFormat.GenericTypographic);
		}

		public void Dispose()
		{
			m_pGraphics.Dispose();
		}
	}

	/// <summary>
	/// A font by family name and size in pixels.
	/// </summary>
	public partial class Font : IDisposable
	{
		private readonly string m_strFamily;
		private readonly int m_intSize;
		private bool m_blnBold;
		private bool m_blnItalic;
		private bool m_blnUnderline;

		public Font(string family, int size, bool bold, bool italic)
		{
			m_strFamily = family;
			// Sizes below 1 become 1, so 0 or -5 gives a 1-pixel font, because GDI+ rejects a font
			// size of zero or less.
			m_intSize = Math.Max(1, size);
			m_blnBold = bold;
			m_blnItalic = italic;
		}

		public bool Bold
		{
			get
			{
				return m_blnBold;
			}
			set
			{
				m_blnBold = value;
			}
		}

		public bool Italic
		{
			get
			{
				return m_blnItalic;
			}
			set
			{
				m_blnItalic = value;
			}
		}

		public bool Underline
		{
			get
			{
				return m_blnUnderline;
			}
			set
			{
				m_blnUnderline = value;
			}
		}

		internal System.Drawing.Font ToGdiplusFont()
		{
			System.Drawing.FontStyle style = (m_blnBold ? System.Drawing.FontStyle.Bold : 0) | (m_blnItalic ? System.Drawing.FontStyle.Italic : 0) | (m_blnUnderline ? System.Drawing.FontStyle.Underline : 0);
			// A null family falls back to the generic sans-serif family. GraphicsUnit.Pixel keeps
			// the size in pixels whatever the target's resolution. Each call creates a new GDI+
			// font that the caller must dispose.
			return new System.Drawing.Font(m_strFamily ?? System.Drawing.FontFamily.GenericSansSerif.Name, m_intSize, style, System.Drawing.GraphicsUnit.Pixel);
		}

		public void Dispose()
		{
		}
	}

	public class SolidBrush
	{
		private Color m_pColor;

		public SolidBrush(Color color)
		{
			m_pColor = color;
		}

		public Color Color
		{
			get
			{
				return m_pColor;
			}
			set
			{
				m_pColor = value;
			}
		}
	}

	public class GraphicsDrawEventArgs : EventArgs
	{
		private readonly Graphics m_pGraphics;
		private readonly int m_intWidth;
		private readonly int m_intHeight;

		internal GraphicsDrawEventArgs(Graphics graphics, int width, int height)
		{
			m_pGraphics = graphics;
			m_intWidth = width;
			m_intHeight = height;
		}

		public Graphics Graphics
		{
			get
			{
				return m_pGraphics;
			}
		}

		public int Width
		{
			get
			{
				return m_intWidth;
			}
		}

		public int Height
		{
			get
			{
				return m_intHeight;
			}
		}
	}

	/// <summary>
	/// A pipeline step that lets its Draw handlers draw on each image passing through.
	/// </summary>
	public class GraphicsDrawer : Transforms.BitmapTransform
	{
		public event EventHandler<GraphicsDrawEventArgs> Draw;

		internal override System.Drawing.Bitmap Apply(System.Drawing.Bitmap source, Action<int, int> progress)
		{
			// GDI+ can't draw into indexed formats, so the image is first copied pixel for pixel
			// at the same size. The copy is 32-bit ARGB when the source has alpha, otherwise
			// 24-bit RGB. Handlers draw on this copy, which is returned in place of the source.
			System.Drawing.Bitmap result = ColorManagementProvider.Redraw(source, source.Width, source.Height, System.Drawing.Image.IsAlphaPixelFormat(source.PixelFormat) ? System.Drawing.Imaging.PixelFormat.Format32bppArgb : System.Drawing.Imaging.PixelFormat.Format24bppRgb);
			using (Graphics graphics = new Graphics(System.Drawing.Graphics.FromImage(result)))
			{
				// The delegate is read into a local first, so a handler removed between the null
				// check and the call can't leave a null delegate.
				EventHandler<GraphicsDrawEventArgs> handler = Draw;
				if (handler != null)
					handler(this, new GraphicsDrawEventArgs(graphics, result.Width, result.Height));
			}
			// Progress is reported as one finished step of one, because the drawing isn't divided
			// into parts.
			progress(1, 1);
			return result;
		}
	}
}
