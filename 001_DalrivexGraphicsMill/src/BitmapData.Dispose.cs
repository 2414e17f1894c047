using System;

namespace Dalrivex.GraphicsMill
{
	public partial class BitmapData : IDisposable
	{
		/// <summary>
		/// The bitmap that LockBits(rectangle) locked, and its pixels from before (null while its
		/// history is off).
		/// </summary>
		internal Bitmap m_pOwner;
		internal System.Drawing.Bitmap m_pBefore;

		/// <summary>
		/// Unlocks the pixels that LockBits(rectangle) locked: the change is recorded on the bitmap.
		/// </summary>
		public void Dispose()
		{
			Bitmap owner = m_pOwner;
			m_pOwner = null;
			if (owner != null)
				owner.EndChange(this);
		}
	}
}
