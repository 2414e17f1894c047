/*
 * Creates one shared add-on module object on first use and hands the same object to every caller.
 * A static Mutex guards the first creation, so concurrent first calls to Instance still build only
 * one object.
 */
using System.Threading;

namespace Dalrivex.GraphicsMill
{
    /// <summary>
    /// Represents AdvancedPsd module.
    /// </summary>
    public sealed class AdvancedPsdAddon : IAddonModule
    {
        private static AdvancedPsdAddon s_pInstance = null;

        /// <summary>
        /// Created once in the static constructor. Instance waits on it and releases it in finally,
        /// so a throwing constructor still frees the lock.
        /// </summary>
        private static Mutex s_pSynchronizer;

        static AdvancedPsdAddon()
        {
            s_pSynchronizer = new Mutex();
        }

        public static AdvancedPsdAddon Instance
        {
            get
            {
                s_pSynchronizer.WaitOne();

                try
                {
                    if (s_pInstance == null)
                        s_pInstance = new AdvancedPsdAddon();
                }
                finally
                {
                    s_pSynchronizer.ReleaseMutex();
                }

                // The field is read after the mutex is released. It only ever changes from null to
                // an instance, so the value returned is never null.
                return s_pInstance;
            }
        }

        /// <summary>
        /// A private constructor makes Instance the only way to obtain the module.
        /// </summary>
        private AdvancedPsdAddon()
        {
        }
    }
}
