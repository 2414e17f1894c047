namespace Dalrivex.GraphicsMill.Codecs
{
	/// <summary>
	/// A reader that can only step forward through its frames: Reset goes back before the first
	/// frame, MoveNext to the next one (false past the last).
	/// </summary>
	public interface IFrameEnumerator
	{
		void Reset();

		bool MoveNext();
	}
}
