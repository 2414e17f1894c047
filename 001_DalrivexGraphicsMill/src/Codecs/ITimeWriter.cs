namespace Dalrivex.GraphicsMill.Codecs
{
	/// <summary>
	/// A writer of timed media (video): its frame rate.
	/// </summary>
	public interface ITimeWriter
	{
		int FramesPerSecond
		{
			get;
			set;
		}
	}
}
