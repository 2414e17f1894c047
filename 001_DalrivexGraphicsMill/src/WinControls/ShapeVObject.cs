using System;
using System.Drawing;
using System.Drawing.Drawing2D;

namespace Dalrivex.GraphicsMill.WinControls
{
	/// <summary>
	/// An object spanned by two points (a line, a rectangle ...), outlined with a pen and filled
	/// with a brush; either may be null.
	/// </summary>
	public abstract class ShapeVObject : VObject
	{
		private PointF m_ptStart;
		private PointF m_ptEnd;
		protected readonly Pen m_pPen;
		protected readonly Brush m_pBrush;

		protected ShapeVObject(Pen pen, Brush brush)
		{
			m_pPen = pen;
			m_pBrush = brush;
		}

		/// <summary>
		/// Sets the two points, in the object's coordinates.
		/// </summary>
		internal void Span(PointF start, PointF end)
		{
			m_ptStart = start;
			m_ptEnd = end;
			OnChanged(EventArgs.Empty);
		}

		/// <summary>
		/// The rectangle whose opposite corners are the two points.
		/// </summary>
		protected RectangleF SpannedRectangle
		{
			get
			{
				return RectangleF.FromLTRB(Math.Min(m_ptStart.X, m_ptEnd.X), Math.Min(m_ptStart.Y, m_ptEnd.Y), Math.Max(m_ptStart.X, m_ptEnd.X), Math.Max(m_ptStart.Y, m_ptEnd.Y));
			}
		}

		/// <summary>
		/// Adds the shape, in the object's coordinates, to an empty path.
		/// </summary>
		protected abstract void AddShape(GraphicsPath path, PointF start, PointF end);

		private GraphicsPath CreatePath()
		{
			GraphicsPath path = new GraphicsPath();
			AddShape(path, m_ptStart, m_ptEnd);
			return path;
		}

		public override RectangleF GetVObjectBounds()
		{
			using (GraphicsPath path = CreatePath())
				return path.GetBounds();
		}

		public override bool HitTest(PointF point, float precisionDelta)
		{
			using (GraphicsPath path = CreatePath())
			using (Pen pen = new Pen(System.Drawing.Color.Black, (m_pPen == null ? 0f : m_pPen.Width) + 2f * precisionDelta))
			{
				path.Transform(Transform);
				return (m_pBrush != null && path.IsVisible(point)) || path.IsOutlineVisible(point, pen);
			}
		}

		public override void Draw(Rectangle renderingRect, Graphics g, ICoordinateMapper coordinateMapper)
		{
			GraphicsState state = BeginDraw(g, coordinateMapper);
			using (GraphicsPath path = CreatePath())
			{
				if (m_pBrush != null)
					g.FillPath(m_pBrush, path);
				if (m_pPen != null)
					g.DrawPath(m_pPen, path);
			}
			g.Restore(state);
		}

		/// <summary>
		/// Sets g to draw in the object's coordinates; g.Restore(state) ends it.
		/// </summary>
		protected GraphicsState BeginDraw(Graphics g, ICoordinateMapper coordinateMapper)
		{
			GraphicsState state = g.Save();
			using (Matrix workspaceToControl = coordinateMapper.GetWorkspaceToControlTransform())
				g.MultiplyTransform(workspaceToControl);
			g.MultiplyTransform(Transform);
			g.SmoothingMode = SmoothingMode.AntiAlias;
			return state;
		}
	}
}
