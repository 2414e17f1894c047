namespace Dalrivex.GraphicsMill
{
	/// <summary>
	/// Thrown when the system refuses a file operation (access denied, no such folder, disk full).
	/// </summary>
	public class Win32Exception : Exception
	{
		public Win32Exception(System.Exception innerException) : base(innerException.Message, innerException)
		{
		}
	}
}
