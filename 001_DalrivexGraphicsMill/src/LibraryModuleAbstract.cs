/*
 * Lazily creates one shared module object whose concrete type is picked at run time through
 * s_pTypeToInstantiate, with creation serialized by a mutex. Initialize must run before
 * GetInstanceInternal, because the lock helpers use s_pInstanceMutex. The type field must also be
 * set before that call, or the getter throws. Every failure during creation is reported as the
 * same UnexpectedException.
 */
using System;
using System.Threading;

namespace Dalrivex.GraphicsMill
{
    internal partial class LibraryModuleAbstract
    {
        static LibraryModuleAbstract()
        {
        }

        protected static Type s_pTypeToInstantiate = null;

        protected static Mutex s_pInstanceMutex = null;

        protected static LibraryModuleAbstract s_pInstance = null;

        private static void LockGetInstance()
        {
            s_pInstanceMutex.WaitOne();
        }

        private static void UnlockGetInstance()
        {
            s_pInstanceMutex.ReleaseMutex();
        }

        protected LibraryModuleAbstract()
        {
            // Open runs during construction, so an instance made by GetInstanceInternal opens
            // while the mutex is still held.
            Open();
        }

        private static void Close()
        {
        }

        protected static void Initialize()
        {
            s_pInstanceMutex = new Mutex();
        }

        protected static LibraryModuleAbstract GetInstanceInternal()
        {
            // This check happens before locking, so no mutex is taken when no type has been set.
            if (s_pTypeToInstantiate == null)
                throw new UnexpectedException("Library module class is not defined.");

            LockGetInstance();

            try
            {
                if (s_pInstance == null)
                {
                    // The as cast yields null when the type does not derive from this class, and
                    // the check below turns that into an exception.
                    s_pInstance = Activator.CreateInstance(s_pTypeToInstantiate) as LibraryModuleAbstract;

                    if (s_pInstance == null)
                        throw new UnexpectedException("Library module class is not defined.");
                }
            }
            catch (Exception)
            {
                // This also catches the exception thrown just above. A missing constructor, a
                // failing Open and a wrong type all end up with one message, and finally still
                // releases the mutex.
                throw new UnexpectedException("Library module class is not defined.");
            }
            finally
            {
                UnlockGetInstance();
            }

            return s_pInstance;
        }
    }
}
