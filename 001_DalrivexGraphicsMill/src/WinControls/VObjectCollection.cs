using System;
using System.Collections.ObjectModel;

namespace Dalrivex.GraphicsMill.WinControls
{
	/// <summary>
	/// The objects of a layer, bottom first. Changed is raised when an object is added and when
	/// one of them changes.
	/// </summary>
	public class VObjectCollection : Collection<VObject>
	{
		public event EventHandler Changed;

		protected override void InsertItem(int index, VObject item)
		{
			base.InsertItem(index, item);
			item.Changed += OnChanged;
			OnChanged(item, EventArgs.Empty);
		}

		private void OnChanged(object sender, EventArgs e)
		{
			if (Changed != null)
				Changed(sender, e);
		}
	}
}
