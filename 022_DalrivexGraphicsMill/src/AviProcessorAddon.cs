using System.Threading;

namespace Dalrivex.GraphicsMill
{
	/// <summary>
	/// Represents object to configure Avi Processor Add-On settings.
	/// </summary>
	public sealed class AviProcessorAddon : IAddonModule
	{
		#region Methods and properties to maintain singleton instance
		private static AviProcessorAddon s_pInstance;
		/// <summary>
		/// A static constructor creates this before any use of Instance.
		/// </summary>
		private static Mutex s_pSynchronizer;

		/// <summary>
		/// Gets a valid, constructed AviProcessorAddon object
		/// </summary>
		public static AviProcessorAddon Instance
		{
			// The mutex makes sure only one instance is constructed even if threads race on the
			// first access.
			get
			{
				s_pSynchronizer.WaitOne();
				try
				{
					if (s_pInstance == null)
						s_pInstance = new AviProcessorAddon();
				}
				finally
				{
					s_pSynchronizer.ReleaseMutex();
				}
				return s_pInstance;
			}
		}
		#endregion

		#region Constructors and finalizing methods

		static AviProcessorAddon()
		{
			s_pSynchronizer = new System.Threading.Mutex();
		}

		private AviProcessorAddon()
		{
		}
		#endregion
	}
}
