using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using Dalrivex.GraphicsMill.Transforms;

namespace Dalrivex.GraphicsMill.WinControls
{
	/// <summary>
	/// A rectangle over a BitmapViewer's image, in the bitmap's pixels; the image outside it is
	/// covered with MaskColor. Dragging its inside moves it when Movable; dragging a corner resizes
	/// it unless ResizeMode is None (Proportional keeps its proportions); a press outside it erases
	/// it when Erasable.
	/// </summary>
	public class RectangleRubberband
	{
		private const int GripSize = 6;

		private Rectangle m_objRectangle;
		private bool m_blnMovable = true;
		private bool m_blnErasable = true;
		private ResizeMode m_enuResizeMode = ResizeMode.None;
		private System.Drawing.Color m_objMaskColor = System.Drawing.Color.Transparent;
		internal BitmapViewer m_pViewer;

		private bool m_blnMoving;
		private bool m_blnResizing;
		private PointF m_objDragStart;
		private Rectangle m_objDragRectangle;
		private Point m_objAnchor;

		public Rectangle Rectangle
		{
			get
			{
				return m_objRectangle;
			}
			set
			{
				m_objRectangle = value;
				Invalidate();
			}
		}

		public bool Movable
		{
			get
			{
				return m_blnMovable;
			}
			set
			{
				m_blnMovable = value;
			}
		}

		public bool Erasable
		{
			get
			{
				return m_blnErasable;
			}
			set
			{
				m_blnErasable = value;
			}
		}

		public ResizeMode ResizeMode
		{
			get
			{
				return m_enuResizeMode;
			}
			set
			{
				m_enuResizeMode = value;
				Invalidate();
			}
		}

		public System.Drawing.Color MaskColor
		{
			get
			{
				return m_objMaskColor;
			}
			set
			{
				m_objMaskColor = value;
				Invalidate();
			}
		}

		private void Invalidate()
		{
			if (m_pViewer != null)
				m_pViewer.Invalidate();
		}

		private static Point[] Corners(Rectangle r)
		{
			return new Point[] { new Point(r.Left, r.Top), new Point(r.Right, r.Top), new Point(r.Right, r.Bottom), new Point(r.Left, r.Bottom) };
		}

		internal void Paint(Graphics graphics)
		{
			Rectangle outline = m_pViewer.WorkspaceToControl(m_objRectangle);
			if (m_objMaskColor.A > 0)
			{
				using (Region outside = new Region(m_pViewer.ImageBounds))
				using (Brush brush = new SolidBrush(m_objMaskColor))
				{
					outside.Exclude(outline);
					graphics.FillRegion(brush, outside);
				}
			}
			if (m_objRectangle.IsEmpty)
				return;
			using (Pen dashes = new Pen(System.Drawing.Color.White))
			{
				dashes.DashStyle = DashStyle.Dash;
				graphics.DrawRectangle(Pens.Black, outline);
				graphics.DrawRectangle(dashes, outline);
			}
			if (m_enuResizeMode != ResizeMode.None)
				foreach (Point corner in Corners(outline))
					graphics.FillRectangle(Brushes.Black, corner.X - GripSize / 2, corner.Y - GripSize / 2, GripSize, GripSize);
		}

		/// <summary>
		/// A left press at a point of the viewer.
		/// </summary>
		internal void MouseDown(Point point)
		{
			Rectangle outline = m_pViewer.WorkspaceToControl(m_objRectangle);
			Point[] corners = Corners(m_objRectangle);
			Point[] grips = Corners(outline);
			m_objDragStart = m_pViewer.ControlToWorkspace(point);
			m_objDragRectangle = m_objRectangle;
			for (int i = 0; i < 4 && m_enuResizeMode != ResizeMode.None && !m_objRectangle.IsEmpty; i++)
			{
				if (Math.Abs(point.X - grips[i].X) <= GripSize && Math.Abs(point.Y - grips[i].Y) <= GripSize)
				{
					m_blnResizing = true;
					m_objAnchor = corners[(i + 2) % 4];
					return;
				}
			}
			if (outline.Contains(point))
				m_blnMoving = m_blnMovable;
			else if (m_blnErasable)
				Rectangle = Rectangle.Empty;
		}

		internal void MouseMove(Point point)
		{
			PointF p = m_pViewer.ControlToWorkspace(point);
			if (m_blnMoving)
			{
				Size bitmap = new Size(m_pViewer.Bitmap.Width, m_pViewer.Bitmap.Height);
				int x = m_objDragRectangle.X + (int)Math.Round(p.X - m_objDragStart.X);
				int y = m_objDragRectangle.Y + (int)Math.Round(p.Y - m_objDragStart.Y);
				x = Math.Max(0, Math.Min(bitmap.Width - m_objDragRectangle.Width, x));
				y = Math.Max(0, Math.Min(bitmap.Height - m_objDragRectangle.Height, y));
				Rectangle = new Rectangle(new Point(x, y), m_objDragRectangle.Size);
			}
			else if (m_blnResizing)
			{
				float width = Math.Max(1f, Math.Abs(p.X - m_objAnchor.X));
				float height = Math.Max(1f, Math.Abs(p.Y - m_objAnchor.Y));
				if (m_enuResizeMode == ResizeMode.Proportional)
				{
					float ratio = (float)m_objDragRectangle.Height / m_objDragRectangle.Width;
					width = Math.Max(width, height / ratio);
					height = width * ratio;
				}
				int w = (int)Math.Round(width), h = (int)Math.Round(height);
				Rectangle = new Rectangle(p.X < m_objAnchor.X ? m_objAnchor.X - w : m_objAnchor.X,
					p.Y < m_objAnchor.Y ? m_objAnchor.Y - h : m_objAnchor.Y, w, h);
			}
		}

		internal void MouseUp()
		{
			m_blnMoving = false;
			m_blnResizing = false;
		}
	}
}
