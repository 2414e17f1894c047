using System;

namespace Dalrivex.GraphicsMill.Codecs
{
	/// <summary>
	/// One image of a file: loaded from a reader, or holding a bitmap to add to a writer.
	/// </summary>
	public interface IFrame : IDisposable
	{
		void GetBitmap(Bitmap bitmap);

		void SetBitmap(Bitmap bitmap);
	}
}
