using System.Windows.Forms;

namespace Dalrivex.GraphicsMill.WinControls
{
	/// <summary>
	/// Halves the viewer's zoom at the point clicked with the left button.
	/// </summary>
	public class ZoomOutNavigator : Navigator
	{
		protected internal override void OnMouseUp(BitmapViewer viewer, System.Windows.Forms.MouseEventArgs e)
		{
			if (e.Button == MouseButtons.Left)
				viewer.ZoomAt(e.Location, 0.5f);
		}
	}
}
