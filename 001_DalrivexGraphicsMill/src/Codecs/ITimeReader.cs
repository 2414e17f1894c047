namespace Dalrivex.GraphicsMill.Codecs
{
	/// <summary>
	/// A reader of timed media (video): its frame rate and duration.
	/// </summary>
	public interface ITimeReader
	{
		int Duration
		{
			get;
		}

		int FramesPerSecond
		{
			get;
		}
	}
}
