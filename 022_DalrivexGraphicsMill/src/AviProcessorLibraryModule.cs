/*
 * Keeps one shared instance of the AVI processor library module. GetInstance creates it lazily
 * while holding a mutex local to this process. ShutDown disposes the instance and clears it, so a
 * later GetInstance call builds a new one; codec types call GetInstance before using native AVI
 * objects.
 */
using System;
using System.Threading;
using System.Runtime.InteropServices;

namespace Dalrivex.GraphicsMill
{
	internal
	class AviProcessorLibraryModule : LibraryModuleAbstract
	{
		public
	unsafe 	static void ShutDown()
		{
			if (s_pInstance != null) {
				((IDisposable)s_pInstance).Dispose();
			}
			s_pInstance = null;
		}

		private static AviProcessorLibraryModule s_pInstance = null;
		private static Mutex s_pInstanceMutex = new Mutex();

		internal 
		unsafe 	static AviProcessorLibraryModule GetInstance()
		{
			LockGetInstance();
			if (s_pInstance == null) {
				s_pInstance = new AviProcessorLibraryModule();
			}
			UnlockGetInstance();
			return s_pInstance;
		}

		protected 
		unsafe 	override void Dispose([MarshalAs(UnmanagedType.U1)] bool disposing)
		{
			// Forwards to the base dispose only while the module is not yet marked disposed, so
			// repeated Dispose calls do no further work.
			if(!m_bIsDisposed)
				base.Dispose(disposing);
		}

		private static 
		unsafe 	void LockGetInstance()
		{
			s_pInstanceMutex.WaitOne();
		}

		private static 
		unsafe 	void UnlockGetInstance()
		{
			s_pInstanceMutex.ReleaseMutex();
		}
	}
}
