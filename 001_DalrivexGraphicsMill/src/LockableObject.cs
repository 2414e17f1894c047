using System;
using System.Threading;

namespace Dalrivex.GraphicsMill
{
	/// <summary>
	/// Base of the library's objects whose public members serialise access with Lock/Unlock.
	/// </summary>
	public abstract class LockableObject
	{
		private readonly object m_pSyncRoot = new object();

		protected internal void Lock()
		{
			Monitor.Enter(m_pSyncRoot);
		}

		protected internal void Unlock()
		{
			Monitor.Exit(m_pSyncRoot);
		}

		public void Dispose()
		{
			Dispose(true);
			GC.SuppressFinalize(this);
		}

		/// <summary>
		/// Releases what a derived object holds; the base holds nothing.
		/// </summary>
		protected internal virtual void Dispose(bool disposing)
		{
		}
	}
}
