/*
 * Chooses horizontal or vertical, such as the way a page curl rolls.
 */
namespace Dalrivex.GraphicsMill.Transforms
{
	public enum Orientation
	{
		Horizontal = 0,
		Vertical = 1,
	}
}
