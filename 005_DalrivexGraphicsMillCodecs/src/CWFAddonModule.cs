using System.Threading;

namespace Dalrivex.GraphicsMill.Codecs
{
    public class CWFAddonModule : IAddonModule
    {
        private static Mutex _mutex;
        static CWFAddonModule()
        {
            _mutex = new Mutex();
        }

        private CWFAddonModule()
        {
        }

        private static CWFAddonModule _instance;

        /// <summary>
        /// Gets class instance (singleton pattern).
        /// </summary>
        public static CWFAddonModule Instance
        {
            get
            {
                _mutex.WaitOne();
                try
                {
                    if (_instance == null)
                    {
                        // Do not try to access Dalrivex.GraphicsMill classes while initializing
                        // the addon module instance.
                        _instance = new CWFAddonModule();
                    }
                }
                finally
                {
                    _mutex.ReleaseMutex();
                }

                return _instance;
            }
        }
    }
}
