/*
 * Adds its single shape object to the host's current layer on a left press, then respans it from
 * the press point to the pointer on each move and on release. On release it makes the object's own
 * designer the host's current designer. It draws nothing itself, ignores keys and double clicks,
 * and reports no objects.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace Dalrivex.GraphicsMill.WinControls
{
	/// <summary>
	/// One-shot tool that places a shape (line, rectangle, ellipse or text): a left press adds it
	/// to the current layer at that point, the drag spans it, and the release selects it.
	/// </summary>
	public class ShapeVObjectCreateDesigner : IDesigner
	{
		private readonly ShapeVObject m_pVObject;
		private IVObjectHost m_pHost;
		private bool m_bDragging;
		private PointF m_ptStart;

		public ShapeVObjectCreateDesigner(ShapeVObject vObject)
		{
			m_pVObject = vObject;
		}

		public bool Connected
		{
			get
			{
				return m_pHost != null;
			}
		}

		public IVObject[] VObjects
		{
			get
			{
				return new IVObject[0];
			}
		}

		public void NotifyConnect(IVObjectHost vObjectHost)
		{
			m_pHost = vObjectHost;
		}

		public void NotifyDisconnect()
		{
			m_pHost = null;
		}

		public void Draw(Graphics g)
		{
		}

		public bool NotifyMouseDown(System.Windows.Forms.MouseEventArgs e)
		{
			// A second press during a drag is ignored, so the object is not added twice.
			if (e.Button != MouseButtons.Left || m_bDragging)
				return false;
			m_bDragging = true;
			// Points go through the host's coordinate mapper, so the scroll position is accounted
			// for.
			m_ptStart = m_pHost.CoordinateMapper.ControlToWorkspace(e.Location);
			m_pVObject.Span(m_ptStart, m_ptStart);
			m_pHost.CurrentLayer.VObjects.Add(m_pVObject);
			return true;
		}

		public bool NotifyMouseMove(System.Windows.Forms.MouseEventArgs e)
		{
			if (!m_bDragging)
				return false;
			m_pVObject.Span(m_ptStart, m_pHost.CoordinateMapper.ControlToWorkspace(e.Location));
			return true;
		}

		public bool NotifyMouseUp(System.Windows.Forms.MouseEventArgs e)
		{
			if (!m_bDragging)
				return false;
			m_pVObject.Span(m_ptStart, m_pHost.CoordinateMapper.ControlToWorkspace(e.Location));
			// On a MultiLayerViewer host this switch calls NotifyDisconnect, which clears m_pHost.
			m_pHost.CurrentDesigner = m_pVObject.Designer;
			return true;
		}

		public bool NotifyMouseDoubleClick(EventArgs e)
		{
			return false;
		}

		public bool NotifyKeyDown(KeyEventArgs e)
		{
			return false;
		}

		public bool NotifyKeyUp(KeyEventArgs e)
		{
			return false;
		}

		public void UpdateSettings()
		{
		}
	}
}
