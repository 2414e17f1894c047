using System;

namespace Dalrivex.GraphicsMill.Transforms
{
	public abstract partial class BitmapTransform : IDisposable
	{
		public void Dispose()
		{
			Dispose(true);
			GC.SuppressFinalize(this);
		}

		/// <summary>
		/// Aborts a run that is still going.
		/// </summary>
		protected internal virtual void Dispose(bool disposing)
		{
			if (disposing)
				Abort();
		}
	}
}
