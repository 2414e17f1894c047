using System.ComponentModel;
using System.Windows.Forms;

namespace Dalrivex.GraphicsMill.WinControls
{
	/// <summary>
	/// Base of the components that a BitmapViewer hands its mouse events to.
	/// </summary>
	public abstract class Navigator : Component
	{
		protected internal virtual void OnMouseDown(BitmapViewer viewer, System.Windows.Forms.MouseEventArgs e)
		{
		}

		protected internal virtual void OnMouseMove(BitmapViewer viewer, System.Windows.Forms.MouseEventArgs e)
		{
		}

		protected internal virtual void OnMouseUp(BitmapViewer viewer, System.Windows.Forms.MouseEventArgs e)
		{
		}
	}
}
