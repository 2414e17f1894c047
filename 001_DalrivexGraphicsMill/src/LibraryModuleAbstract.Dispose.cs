using System;

namespace Dalrivex.GraphicsMill
{
	internal partial class LibraryModuleAbstract : IDisposable
	{
		protected bool m_bIsDisposed;

		/// <summary>
		/// Where a module would start an engine of its own; the modules here have none.
		/// </summary>
		partial void Open();

		void IDisposable.Dispose()
		{
			__dtor();
		}

		protected virtual void Dispose(bool disposing)
		{
			m_bIsDisposed = true;
		}
	}
}
