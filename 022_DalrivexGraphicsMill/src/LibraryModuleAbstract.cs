using System;
using System.Threading;

namespace Dalrivex.GraphicsMill
{
	/// <summary>
	/// Абстракт для библиотеки-модуля, представляющей собой надстройку над основной библиотекой Graphics Mill.
	/// </summary>
	/// <remarks>
	/// Класс умеет работать в многопоточном режиме, постоянно храня один экземпляр модуля.
	/// Для организации такого режима необходимо в классах-наследниках вызвать методы Initialize и GetInstanceInternal.
	/// </remarks>
	internal partial class LibraryModuleAbstract
	{
		/// <summary>
		/// Must be set by a derived class before GetInstanceInternal is called, or that call
		/// throws.
		/// </summary>
		protected static Type s_pTypeToInstantiate;
		/// <summary>
		/// Created by Initialize; GetInstanceInternal fails if Initialize has not run first.
		/// </summary>
		protected static Mutex s_pInstanceMutex;
		protected static LibraryModuleAbstract s_pInstance;

		protected LibraryModuleAbstract()
		{
			Open();
		}

		#region Thread management
		private static void LockGetInstance()
		{
			s_pInstanceMutex.WaitOne();
		}

		private static void UnlockGetInstance()
		{
			s_pInstanceMutex.ReleaseMutex();
		}
		#endregion
		#region Initialization/Finalization methods

		private static void Close()
		{
		}

		protected static void Initialize()
		{
			s_pInstanceMutex = new Mutex();
		}
		#endregion

		/// <summary>
		/// Creates the single module instance on first call under the mutex; later calls return the
		/// same object. Any failure, including one thrown by Open in the constructor, surfaces as
		/// UnexpectedException.
		/// </summary>
		protected static LibraryModuleAbstract GetInstanceInternal()
		{
			if (s_pTypeToInstantiate == null)
				throw new UnexpectedException("Library module class is not defined.");

			LockGetInstance();

			try
			{
				if (s_pInstance == null)
				{
					s_pInstance = Activator.CreateInstance(s_pTypeToInstantiate) as LibraryModuleAbstract;

					if (s_pInstance == null)
						throw new UnexpectedException("Library module class is not defined.");
				}
			}
			catch (Exception)
			{
				throw new UnexpectedException("Library module class is not defined.");
			}
			finally
			{
				UnlockGetInstance();
			}

			return s_pInstance;
		}


		#region Dispose pattern

		/// <summary>
		/// Suppresses finalization, then disposes directly so cleanup happens once and now.
		/// </summary>
		public void __dtor()
		{
			GC.SuppressFinalize(this);
			Dispose(true);
		}

		#endregion
	}
}
