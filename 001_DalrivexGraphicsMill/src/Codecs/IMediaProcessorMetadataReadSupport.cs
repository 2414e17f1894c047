namespace Dalrivex.GraphicsMill.Codecs
{
	/// <summary>
	/// A reader that gives the metadata of its media file.
	/// </summary>
	public interface IMediaProcessorMetadataReadSupport
	{
		MediaProcessorMetadataDictionary Metadata
		{
			get;
		}
	}
}
