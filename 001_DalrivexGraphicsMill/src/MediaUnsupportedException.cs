namespace Dalrivex.GraphicsMill
{
	/// <summary>
	/// Thrown when no loaded codec reads or writes the format that a file name or options ask for.
	/// </summary>
	public class MediaUnsupportedException : Exception
	{
		public MediaUnsupportedException() : base("The media format is not supported.")
		{
		}
	}
}
