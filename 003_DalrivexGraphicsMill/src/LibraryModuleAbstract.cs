/*
 * Keeps one lazily created module object per process, guarded by a static mutex. A derived class
 * sets the type to create and calls Initialize from its static constructor. GetInstanceInternal
 * then creates that type once under the mutex and returns the same object on every later call.
 */
using System;
using System.Threading;

namespace Dalrivex.GraphicsMill
{
	internal partial class LibraryModuleAbstract
	{
		protected static Type s_pTypeToInstantiate;
		protected static Mutex s_pInstanceMutex;
		protected static LibraryModuleAbstract s_pInstance;

		protected LibraryModuleAbstract()
		{
			Open();
		}

		private static void LockGetInstance()
		{
			s_pInstanceMutex.WaitOne();
		}

		private static void UnlockGetInstance()
		{
			s_pInstanceMutex.ReleaseMutex();
		}

		private static void Close()
		{
		}

		protected static void Initialize()
		{
			s_pInstanceMutex = new Mutex();
		}

		/// <summary>
		/// Throws UnexpectedException if no type was set, if activation fails, or if the created
		/// object does not derive from this class. The mutex is released in every case.
		/// </summary>
		protected static LibraryModuleAbstract GetInstanceInternal()
		{
			if (s_pTypeToInstantiate == null)
			{
				throw new UnexpectedException("Library module class is not defined.");
			}

			LockGetInstance();
			try
			{
				try
				{
					if (s_pInstance == null)
					{
						s_pInstance = Activator.CreateInstance(s_pTypeToInstantiate) as LibraryModuleAbstract;
						if (s_pInstance == null)
						{
							throw new UnexpectedException("Library module class is not defined.");
						}
					}
				}
				catch (Exception)
				{
					throw new UnexpectedException("Library module class is not defined.");
				}
			}
			finally
			{
				UnlockGetInstance();
			}

			return s_pInstance;
		}
	}
}
