namespace Dalrivex.GraphicsMill
{
	public enum SynchronizationMode
	{
		/// <summary>
		/// The operation runs on the caller's thread and returns when it is done.
		/// </summary>
		Sync = 0,

		/// <summary>
		/// The operation runs on a worker thread and returns at once; Progress and Stopped are
		/// raised on the thread that started it (the UI thread of a WinForms program).
		/// </summary>
		Synchronized = 1,
	}
}
