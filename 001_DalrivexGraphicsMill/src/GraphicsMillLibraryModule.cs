namespace Dalrivex.GraphicsMill
{
	/// <summary>
	/// The library as a whole. ShutDown releases the add-on modules that have been started, as a
	/// program does on closing.
	/// </summary>
	public sealed class GraphicsMillLibraryModule
	{
		private GraphicsMillLibraryModule()
		{
		}

		public static void ShutDown()
		{
			AviProcessorLibraryModule.ShutDown();
		}
	}
}
