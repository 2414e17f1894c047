/*
 * Cuts a rectangle out of the bitmap by GDI+ cloning, keeping its pixel format, so a CMYK bitmap's
 * inks are copied as they are.
 */
using System;

namespace Dalrivex.GraphicsMill.Transforms
{
	/// <summary>
	/// Cuts out the part of the bitmap that Rectangle gives.
	/// </summary>
	public partial class Crop : BitmapTransform
	{
		private System.Drawing.Rectangle m_objRectangle;

		public System.Drawing.Rectangle Rectangle
		{
			get
			{
				return m_objRectangle;
			}
			set
			{
				m_objRectangle = value;
			}
		}

		internal override System.Drawing.Bitmap Apply(System.Drawing.Bitmap source, Action<int, int> progress)
		{
			// A zero-sized rectangle, or one reaching past any edge, is refused before cloning.
			if (m_objRectangle.Width == 0 || m_objRectangle.Height == 0 || !new System.Drawing.Rectangle(0, 0, source.Width, source.Height).Contains(m_objRectangle))
				throw new Exception("The rectangle does not lie inside the bitmap.");
			System.Drawing.Bitmap result = source.Clone(m_objRectangle, source.PixelFormat);
			progress(1, 1);
			return result;
		}
	}
}
