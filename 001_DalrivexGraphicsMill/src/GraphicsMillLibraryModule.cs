namespace Dalrivex.GraphicsMill
{
	/// <summary>
	/// The library as a whole. Programs call ShutDown as they close, so that the library releases
	/// what it holds for the process; this library keeps no engine or native state between calls,
	/// so there is nothing left to release.
	/// </summary>
	public static class GraphicsMillLibraryModule
	{
		public static void ShutDown()
		{
		}
	}
}
