namespace Dalrivex.GraphicsMill.Codecs
{
	/// <summary>
	/// Settings for saving in one format: MediaFormat picks the writer, ToFrame makes a frame that
	/// carries the settings.
	/// </summary>
	public interface IEncoderOptions
	{
		long MediaFormat
		{
			get;
		}

		Frame ToFrame();
	}
}
