namespace Dalrivex.GraphicsMill
{
	/// <summary>
	/// Marks the singleton objects that stand for the library's add-ons.
	/// </summary>
	public interface IAddonModule
	{
	}
}
