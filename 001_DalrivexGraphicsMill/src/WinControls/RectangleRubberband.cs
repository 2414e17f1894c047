/*
 * Implements a rectangular selection as a Navigator driven by the viewer's mouse events. A press
 * picks the mode (resize from a grip, move, or draw new) and stores the drag state; each move
 * computes a rectangle in image pixels from a pointer clamped to the bitmap and passes it through
 * Change. Change lets RectangleChanging handlers alter each proposal before it is stored and an
 * attached viewer repainted. Paint draws the mask, the two-colour outline and the corner grips in
 * control pixels.
 */
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;
using Dalrivex.GraphicsMill.Transforms;

namespace Dalrivex.GraphicsMill.WinControls
{
	using Color = System.Drawing.Color;

	/// <summary>
	/// A rectangle of image pixels over a BitmapViewer. Dragging the left button from outside it
	/// draws a new one (when it is Erasable), from inside it moves it (when it is Movable), from a
	/// corner grip resizes it (unless ResizeMode is None; Proportional keeps its proportion);
	/// RectangleChanging tells each change first. The image outside it is masked, its outline
	/// dashes in two colours and grips mark its corners.
	/// </summary>
	public class RectangleRubberband : Navigator
	{
		/// <summary>
		/// Half-width in control pixels of the area around a corner that counts as a grip hit, and
		/// the side of each drawn grip square.
		/// </summary>
		private const int GripSize = 5;

		internal BitmapViewer m_pViewer;
		private Rectangle m_objRectangle;
		private Color m_objGripColor = Color.Black;
		private Color m_objMaskColor = Color.FromArgb(128, Color.Gray);
		private int m_intMaskOpacity = 255;
		private bool m_bMovable = true;
		private bool m_bErasable = true;
		private ResizeMode m_enuResizeMode = ResizeMode.None;
		private bool m_bResizing;
		private Rectangle m_objDragRectangle;
		private Point m_objAnchor;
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

		public bool Movable
		{
			get
			{
				return m_bMovable;
			}
			set
			{
				m_bMovable = value;
			}
		}

		public bool Erasable
		{
			get
			{
				return m_bErasable;
			}
			set
			{
				m_bErasable = value;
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
		/// From 0 (the mask is not seen) to 255 (the mask shows as opaque as MaskColor is).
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

		protected internal override void OnMouseDown(BitmapViewer viewer, System.Windows.Forms.MouseEventArgs e)
		{
			// Ignoring presses without an image keeps Clip from reading a missing bitmap.
			if (e.Button != MouseButtons.Left || viewer.Bitmap == null || viewer.Bitmap.IsEmpty)
				return;
			m_objStart = Clip(viewer, viewer.ControlToImage(e.Location));
			// The rectangle as it was at the press; the proportional resize takes its ratio from
			// it.
			m_objDragRectangle = m_objRectangle;
			Rectangle frame = viewer.ImageToControl(m_objRectangle);
			Point[] grips = Corners(frame);
			// Grips are tested in control pixels against the on-screen frame, in the order
			// top-left, top-right, bottom-right, bottom-left; none are tested when resizing is off
			// or the rectangle is empty.
			for (int i = 0; i < 4 && m_enuResizeMode != ResizeMode.None && !m_objRectangle.IsEmpty; i++)
			{
				if (Math.Abs(e.X - grips[i].X) <= GripSize && Math.Abs(e.Y - grips[i].Y) <= GripSize)
				{
					m_bDragging = m_bResizing = true;
					// The anchor is the opposite corner, two places on in that order: grabbing
					// top-right (1) anchors bottom-left (3), which stays fixed while resizing.
					m_objAnchor = Corners(m_objRectangle)[(i + 2) % 4];
					return;
				}
			}
			m_bResizing = false;
			m_bMoving = m_objRectangle.Contains(m_objStart);
			// A press inside moves when Movable; outside draws a new rectangle when Erasable,
			// which at once collapses the current one to an empty rectangle at the press point.
			m_bDragging = m_bMoving ? m_bMovable : m_bErasable;
			if (m_bDragging && !m_bMoving)
				Change(new Rectangle(m_objStart, Size.Empty));
		}

		private static Point[] Corners(Rectangle r)
		{
			return new Point[] { new Point(r.Left, r.Top), new Point(r.Right, r.Top), new Point(r.Right, r.Bottom), new Point(r.Left, r.Bottom) };
		}

		/// <summary>
		/// A move goes from the rectangle as it is by the distance since the last move; a new
		/// rectangle spans from where the drag began to the pointer.
		/// </summary>
		protected internal override void OnMouseMove(BitmapViewer viewer, System.Windows.Forms.MouseEventArgs e)
		{
			if (!m_bDragging)
				return;
			Point point = Clip(viewer, viewer.ControlToImage(e.Location));
			if (m_bResizing)
			{
				// Width and height are at least 1, so a resize never yields an empty rectangle.
				float width = Math.Max(1f, Math.Abs(point.X - m_objAnchor.X));
				float height = Math.Max(1f, Math.Abs(point.Y - m_objAnchor.Y));
				if (m_enuResizeMode == ResizeMode.Proportional)
				{
					// Proportional takes the larger size at the original ratio: from 200×100
					// (ratio 0.5), a pointer 150 wide and 100 tall gives width max(150, 200) = 200
					// and height 100.
					float ratio = (float)m_objDragRectangle.Height / m_objDragRectangle.Width;
					width = Math.Max(width, height / ratio);
					height = width * ratio;
				}
				int w = (int)Math.Round(width), h = (int)Math.Round(height);
				// The rectangle grows away from the anchor on the pointer's side: pointer left of
				// anchor X 50 with w 30 gives left 20.
				Change(new Rectangle(point.X < m_objAnchor.X ? m_objAnchor.X - w : m_objAnchor.X, point.Y < m_objAnchor.Y ? m_objAnchor.Y - h : m_objAnchor.Y, w, h));
			}
			else if (m_bMoving)
			{
				Rectangle moved = m_objRectangle;
				// The offset is the step since the last move, and m_objStart advances, so each
				// move adds only its own step.
				moved.Offset(point.X - m_objStart.X, point.Y - m_objStart.Y);
				m_objStart = point;
				Change(moved);
			}
			else
			{
				// Normalised so that dragging up or left still gives a positive size.
				Change(Rectangle.FromLTRB(Math.Min(m_objStart.X, point.X), Math.Min(m_objStart.Y, point.Y), Math.Max(m_objStart.X, point.X), Math.Max(m_objStart.Y, point.Y)));
			}
		}

		protected internal override void OnMouseUp(BitmapViewer viewer, System.Windows.Forms.MouseEventArgs e)
		{
			m_bDragging = false;
			m_bResizing = false;
		}

		private static Point Clip(BitmapViewer viewer, Point point)
		{
			// Clamps to 0..Width inclusive, so a point may sit one past the last pixel and a
			// rectangle can reach the right or bottom edge.
			return new Point(Math.Max(0, Math.Min(viewer.Bitmap.Width, point.X)), Math.Max(0, Math.Min(viewer.Bitmap.Height, point.Y)));
		}

		private void Change(Rectangle rectangle)
		{
			RectangleEventArgs e = new RectangleEventArgs(rectangle);
			if (RectangleChanging != null)
				RectangleChanging(this, e);
			// The stored rectangle is whatever the handlers left, so a handler may restrict or
			// replace each change.
			Rectangle = e.Rectangle;
		}

		internal void Paint(BitmapViewer viewer, Graphics graphics)
		{
			// Nothing is drawn, mask included, while the rectangle has no area.
			if (m_objRectangle.Width <= 0 || m_objRectangle.Height <= 0)
				return;
			Rectangle frame = viewer.ImageToControl(m_objRectangle);
			using (Region mask = new Region(viewer.ImageToControl(new Rectangle(0, 0, viewer.Bitmap.Width, viewer.Bitmap.Height))))
			using (Brush brush = new SolidBrush(Color.FromArgb(m_objMaskColor.A * m_intMaskOpacity / 255, m_objMaskColor)))
			{
				mask.Exclude(frame);
				if (m_enuMaskStyle == MaskStyle.MaskOutsideRubberbandArea)
					graphics.FillRegion(brush, mask);
			}
			// DrawRectangle covers one pixel beyond width and height, so shrinking by one keeps
			// the outline inside the frame.
			frame.Width--;
			frame.Height--;
			using (Pen solid = new Pen(m_objOutlineColor2))
			using (Pen dashed = new Pen(m_objOutlineColor1))
			using (Brush grip = new SolidBrush(m_objGripColor))
			{
				dashed.DashStyle = DashStyle.Dash;
				// The solid second colour goes under the dashed first colour, so it shows in the
				// dash gaps.
				graphics.DrawRectangle(solid, frame);
				graphics.DrawRectangle(dashed, frame);
				foreach (Point corner in new Point[] { frame.Location, new Point(frame.Right, frame.Top), new Point(frame.Left, frame.Bottom), new Point(frame.Right, frame.Bottom) })
					graphics.FillRectangle(grip, corner.X - GripSize / 2, corner.Y - GripSize / 2, GripSize, GripSize);
			}
		}
	}
}
