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
	}
}
