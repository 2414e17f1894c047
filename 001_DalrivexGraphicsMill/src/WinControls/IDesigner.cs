using System;
using System.Drawing;
using System.Windows.Forms;

namespace Dalrivex.GraphicsMill.WinControls
{
	/// <summary>
	/// A tool of a vector-object host: the host connects one designer at a time, hands it the
	/// keyboard and mouse, and lets it draw on top of the layers. A Notify method returns true
	/// when it handled the event, and the host then redraws.
	/// </summary>
	public interface IDesigner
	{
		/// <summary>
		/// Draws the designer's own marks (a selection frame ...) in control coordinates.
		/// </summary>
		void Draw(Graphics g);

		bool Connected
		{
			get;
		}

		/// <summary>
		/// The objects the designer works on: the selection of an edit designer.
		/// </summary>
		IVObject[] VObjects
		{
			get;
		}

		void NotifyConnect(IVObjectHost vObjectHost);

		void NotifyDisconnect();

		bool NotifyKeyDown(KeyEventArgs e);

		bool NotifyKeyUp(KeyEventArgs e);

		bool NotifyMouseDoubleClick(EventArgs e);

		bool NotifyMouseDown(System.Windows.Forms.MouseEventArgs e);

		bool NotifyMouseMove(System.Windows.Forms.MouseEventArgs e);

		bool NotifyMouseUp(System.Windows.Forms.MouseEventArgs e);

		/// <summary>
		/// Reads the host's settings again.
		/// </summary>
		void UpdateSettings();
	}
}
