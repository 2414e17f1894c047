namespace Dalrivex.GraphicsMill
{
	/// <summary>
	/// Thrown when the data of an image file or stream is damaged or is not of the format it claims.
	/// </summary>
	public class MediaCorruptedException : Exception
	{
		public MediaCorruptedException() : base("The media data is corrupted.")
		{
		}

		public MediaCorruptedException(System.Exception innerException) : base("The media data is corrupted.", innerException)
		{
		}
	}
}
