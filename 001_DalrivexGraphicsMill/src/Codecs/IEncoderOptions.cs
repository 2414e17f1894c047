namespace Dalrivex.GraphicsMill.Codecs
{
	/// <summary>
	/// Settings of a format's writer, handed to Bitmap.Save.
	/// </summary>
	public interface IEncoderOptions
	{
	}
}
