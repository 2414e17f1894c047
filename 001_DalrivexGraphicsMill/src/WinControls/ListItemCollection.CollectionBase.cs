using System.Collections;

namespace Dalrivex.GraphicsMill.WinControls
{
	/// <summary>
	/// As a CollectionBase, the collection enumerates the list's items in display order: its inner
	/// list follows every change of the list.
	/// </summary>
	public partial class ListItemCollection : CollectionBase
	{
		internal void Sync()
		{
			InnerList.Clear();
			InnerList.AddRange(BaseItems);
		}
	}
}
