namespace Dalrivex.GraphicsMill.WinControls
{
	/// <summary>
	/// A vector object as a designer hands it out: what the host may read and rename.
	/// </summary>
	public interface IVObject
	{
		string Name
		{
			get;
			set;
		}
	}
}
