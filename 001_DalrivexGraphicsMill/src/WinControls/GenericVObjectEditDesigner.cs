using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;

namespace Dalrivex.GraphicsMill.WinControls
{
	/// <summary>
	/// Selects and moves objects. It edits one object, which its frame and handles mark and a
	/// left drag moves; a press elsewhere selects the topmost object hit in the current layer
	/// (handing over to that object's designer) or, on none, the host's default designer. With no
	/// object it is a host's default designer: nothing selected yet.
	/// </summary>
	public class GenericVObjectEditDesigner : IDesigner
	{
		/// <summary>
		/// How far from an object a press still hits it, in workspace units.
		/// </summary>
		private const float Precision = 3f;

		private readonly VObject m_pVObject;
		private IVObjectHost m_pHost;
		private bool m_bDragging;
		private PointF m_ptLast;

		public GenericVObjectEditDesigner(VObject vObject)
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
				return m_pVObject == null ? new IVObject[0] : new IVObject[] { m_pVObject };
			}
		}

		public void NotifyConnect(IVObjectHost vObjectHost)
		{
			m_pHost = vObjectHost;
		}

		public void NotifyDisconnect()
		{
			m_pHost = null;
			m_bDragging = false;
		}

		public void Draw(Graphics g)
		{
			if (m_pVObject == null)
				return;
			PointF[] frame = new GenericControlPointsProvider(m_pVObject).GetControlPoints();
			PointF[] handles = m_pVObject.JointControlPointsProvider.GetControlPoints();
			using (Matrix workspaceToControl = m_pHost.CoordinateMapper.GetWorkspaceToControlTransform())
			{
				workspaceToControl.TransformPoints(frame);
				if (handles.Length > 0)
					workspaceToControl.TransformPoints(handles);
			}
			using (Pen pen = new Pen(System.Drawing.Color.Black))
			{
				pen.DashStyle = DashStyle.Dash;
				g.DrawPolygon(pen, frame);
				pen.DashStyle = DashStyle.Solid;
				foreach (PointF handle in handles)
				{
					g.FillRectangle(Brushes.White, handle.X - 3f, handle.Y - 3f, 6f, 6f);
					g.DrawRectangle(pen, handle.X - 3f, handle.Y - 3f, 6f, 6f);
				}
			}
		}

		public bool NotifyMouseDown(System.Windows.Forms.MouseEventArgs e)
		{
			if (e.Button != MouseButtons.Left)
				return false;
			PointF point = m_pHost.CoordinateMapper.ControlToWorkspace(e.Location);
			if (m_pVObject != null && m_pVObject.HitTest(point, Precision))
			{
				m_bDragging = true;
				m_ptLast = point;
				return true;
			}
			IVObjectHost host = m_pHost;
			VObjectCollection vObjects = host.CurrentLayer.VObjects;
			for (int i = vObjects.Count - 1; i >= 0; i--)
			{
				if (vObjects[i].HitTest(point, Precision))
				{
					host.CurrentDesigner = vObjects[i].Designer;
					return host.CurrentDesigner.NotifyMouseDown(e);
				}
			}
			host.CurrentDesigner = host.DefaultDesigner;
			return true;
		}

		public bool NotifyMouseMove(System.Windows.Forms.MouseEventArgs e)
		{
			if (!m_bDragging)
				return false;
			PointF point = m_pHost.CoordinateMapper.ControlToWorkspace(e.Location);
			Matrix transform = m_pVObject.Transform.Clone();
			transform.Translate(point.X - m_ptLast.X, point.Y - m_ptLast.Y, MatrixOrder.Append);
			m_pVObject.Transform = transform;
			m_ptLast = point;
			return true;
		}

		public bool NotifyMouseUp(System.Windows.Forms.MouseEventArgs e)
		{
			bool wasDragging = m_bDragging;
			m_bDragging = false;
			return wasDragging;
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
