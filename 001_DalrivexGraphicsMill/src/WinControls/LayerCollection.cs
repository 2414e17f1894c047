using System;
using System.Collections.ObjectModel;

namespace Dalrivex.GraphicsMill.WinControls
{
	/// <summary>
	/// The layers of a MultiLayerViewer, bottom first. Changed is raised when a layer is added and
	/// when the objects of one of them change.
	/// </summary>
	public class LayerCollection : Collection<Layer>
	{
		public event EventHandler Changed;

		protected override void InsertItem(int index, Layer item)
		{
			base.InsertItem(index, item);
			item.VObjects.Changed += OnChanged;
			OnChanged(item, EventArgs.Empty);
		}

		private void OnChanged(object sender, EventArgs e)
		{
			if (Changed != null)
				Changed(sender, e);
		}
	}
}
