namespace Dalrivex.GraphicsMill.Transforms
{
	/// <summary>
	/// The shape of one period of a wave.
	/// </summary>
	public enum WaveType
	{
		Sine = 0,
		Square = 1,
		Triangle = 2,
		LeftSaw = 3,
		RightSaw = 4,
	}
}
