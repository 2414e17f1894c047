using System;

namespace Dalrivex.GraphicsMill.Transforms
{
	public abstract partial class BitmapTransform : IDisposable
	{
		/// <summary>
		/// Aborts the transform if it is still running.
		/// </summary>
		public void Dispose()
		{
			Abort();
		}
	}
}
