using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;

namespace Dalrivex.GraphicsMill.WinControls
{
	using Color = System.Drawing.Color;

	/// <summary>
	/// A rectangle of image pixels over a BitmapViewer. Dragging the left button from outside it
	/// draws a new one, from inside it moves it; RectangleChanging tells each change first. The
	/// image outside it is masked, its outline dashes in two colours and grips mark its corners.
	/// </summary>
	public class RectangleRubberband : Navigator
	{
		private const int GripSize = 5;

		internal BitmapViewer m_pViewer;
		private Rectangle m_objRectangle;
		private Color m_objGripColor = Color.Black;
		private Color m_objMaskColor = Color.Gray;
		private int m_intMaskOpacity = 128;
		private MaskStyle m_enuMaskStyle = MaskStyle.MaskOutsideRubberbandArea;
		private Color m_objOutlineColor1 = Color.Black;
		private Color m_objOutlineColor2 = Color.White;
		private bool m_bDragging;
		private bool m_bMoving;
		private Point m_objStart;

		public event RectangleEventHandler RectangleChanging;

		public Rectangle Rectangle
		{
			get
			{
				return m_objRectangle;
			}
			set
			{
				m_objRectangle = value;
				if (m_pViewer != null)
					m_pViewer.Invalidate();
			}
		}

		public Color GripColor
		{
			get
			{
				return m_objGripColor;
			}
			set
			{
				m_objGripColor = value;
			}
		}

		public Color MaskColor
		{
			get
			{
				return m_objMaskColor;
			}
			set
			{
				m_objMaskColor = value;
			}
		}

		/// <summary>
		/// From 0 (the mask is not seen) to 255 (the mask hides the image).
		/// </summary>
		public int MaskOpacity
		{
			get
			{
				return m_intMaskOpacity;
			}
			set
			{
				m_intMaskOpacity = value;
			}
		}

		public MaskStyle MaskStyle
		{
			get
			{
				return m_enuMaskStyle;
			}
			set
			{
				m_enuMaskStyle = value;
			}
		}

		public Color OutlineColor1
		{
			get
			{
				return m_objOutlineColor1;
			}
			set
			{
				m_objOutlineColor1 = value;
			}
		}

		public Color OutlineColor2
		{
			get
			{
				return m_objOutlineColor2;
			}
			set
			{
				m_objOutlineColor2 = value;
			}
		}

		protected internal override void OnMouseDown(BitmapViewer viewer, MouseEventArgs e)
		{
			if (e.Button != MouseButtons.Left || viewer.Bitmap == null || viewer.Bitmap.IsEmpty)
				return;
			m_bDragging = true;
			m_objStart = Clip(viewer, viewer.ControlToImage(e.Location));
			m_bMoving = m_objRectangle.Contains(m_objStart);
			if (!m_bMoving)
				Change(new Rectangle(m_objStart, Size.Empty));
		}

		/// <summary>
		/// A move goes from the rectangle as it is by the distance since the last move; a new
		/// rectangle spans from where the drag began to the pointer.
		/// </summary>
		protected internal override void OnMouseMove(BitmapViewer viewer, MouseEventArgs e)
		{
			if (!m_bDragging)
				return;
			Point point = Clip(viewer, viewer.ControlToImage(e.Location));
			if (m_bMoving)
			{
				Rectangle moved = m_objRectangle;
				moved.Offset(point.X - m_objStart.X, point.Y - m_objStart.Y);
				m_objStart = point;
				Change(moved);
			}
			else
			{
				Change(Rectangle.FromLTRB(Math.Min(m_objStart.X, point.X), Math.Min(m_objStart.Y, point.Y), Math.Max(m_objStart.X, point.X), Math.Max(m_objStart.Y, point.Y)));
			}
		}

		protected internal override void OnMouseUp(BitmapViewer viewer, MouseEventArgs e)
		{
			m_bDragging = false;
		}

		private static Point Clip(BitmapViewer viewer, Point point)
		{
			return new Point(Math.Max(0, Math.Min(viewer.Bitmap.Width, point.X)), Math.Max(0, Math.Min(viewer.Bitmap.Height, point.Y)));
		}

		private void Change(Rectangle rectangle)
		{
			RectangleEventArgs e = new RectangleEventArgs(rectangle);
			if (RectangleChanging != null)
				RectangleChanging(this, e);
			Rectangle = e.Rectangle;
		}

		internal void Paint(BitmapViewer viewer, Graphics graphics)
		{
			if (m_objRectangle.Width <= 0 || m_objRectangle.Height <= 0)
				return;
			Rectangle frame = viewer.ImageToControl(m_objRectangle);
			using (Region mask = new Region(viewer.ImageToControl(new Rectangle(0, 0, viewer.Bitmap.Width, viewer.Bitmap.Height))))
			using (Brush brush = new SolidBrush(Color.FromArgb(m_intMaskOpacity, m_objMaskColor)))
			{
				mask.Exclude(frame);
				graphics.FillRegion(brush, mask);
			}
			frame.Width--;
			frame.Height--;
			using (Pen solid = new Pen(m_objOutlineColor2))
			using (Pen dashed = new Pen(m_objOutlineColor1))
			using (Brush grip = new SolidBrush(m_objGripColor))
			{
				dashed.DashStyle = DashStyle.Dash;
				graphics.DrawRectangle(solid, frame);
				graphics.DrawRectangle(dashed, frame);
				foreach (Point corner in new Point[] { frame.Location, new Point(frame.Right, frame.Top), new Point(frame.Left, frame.Bottom), new Point(frame.Right, frame.Bottom) })
					graphics.FillRectangle(grip, corner.X - GripSize / 2, corner.Y - GripSize / 2, GripSize, GripSize);
			}
		}
	}
}
