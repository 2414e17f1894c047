/*
 * Shows the bitmap scaled by Zoom inside a scrolling control. A change of bitmap, zoom mode or
 * control size goes through UpdateZoom, which works out a fitting zoom for every mode except None
 * and sets Zoom with it. The Zoom setter clamps the value and calls UpdateLayout, which sizes the
 * scroll area and repaints. ImageRectangle places the picture from the zoom and the scroll
 * position, both for painting and for the coordinate conversions. Each mouse event goes to the
 * navigator and then to the rubberband; a press also raises WorkspaceMouseDown first.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace Dalrivex.GraphicsMill.WinControls
{
	/// <summary>
	/// Shows a Bitmap at a zoom, with scroll bars when it is larger than the control. It starts
	/// with an empty Bitmap; a Bitmap set here is shown as it is, not copied.
	/// </summary>
	public partial class BitmapViewer : ScrollableControl
	{
		private Bitmap m_pBitmap = new Bitmap();
		private float m_fltZoom = 1f;
		private float m_fltMinZoom = 0.01f;
		private float m_fltMaxZoom = 32f;
		private ZoomMode m_enuZoomMode = ZoomMode.None;
		private Cursor m_pDefaultCursor = Cursors.Default;
		private ZoomQuality m_enuZoomQuality = ZoomQuality.Normal;
		private Navigator m_pNavigator;

		public BitmapViewer()
		{
			// Not double-buffered: under Mono a double-buffered scrolling control shows nothing once
			// its painting reaches under the scroll bars.
			SetStyle(ControlStyles.AllPaintingInWmPaint | ControlStyles.ResizeRedraw | ControlStyles.UserPaint, true);
			AutoScroll = true;
			WatchBitmap(null, m_pBitmap);
		}

		[Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public Bitmap Bitmap
		{
			get
			{
				return m_pBitmap;
			}
			set
			{
				// WatchBitmap runs while the field still holds the old bitmap, so that the Changed
				// handler is unhooked from that one before the new bitmap replaces it.
				WatchBitmap(m_pBitmap, value);
				m_pBitmap = value;
				UpdateZoom();
			}
		}

		public float Zoom
		{
			get
			{
				return m_fltZoom;
			}
			set
			{
				if (value <= 0f)
					throw new ArgumentOutOfRangeException("value");
				// The clamp uses MinZoom and MaxZoom as they stand at this moment; changing those
				// limits later does not clamp the current zoom again. With the default limits, 100
				// becomes 32.
				m_fltZoom = Math.Max(m_fltMinZoom, Math.Min(m_fltMaxZoom, value));
				UpdateLayout();
				OnZoomed(EventArgs.Empty);
			}
		}

		public float MinZoom
		{
			get
			{
				return m_fltMinZoom;
			}
			set
			{
				m_fltMinZoom = value;
			}
		}

		public float MaxZoom
		{
			get
			{
				return m_fltMaxZoom;
			}
			set
			{
				m_fltMaxZoom = value;
			}
		}

		public ZoomMode ZoomMode
		{
			get
			{
				return m_enuZoomMode;
			}
			set
			{
				m_enuZoomMode = value;
				UpdateZoom();
			}
		}

		public ZoomQuality ZoomQuality
		{
			get
			{
				return m_enuZoomQuality;
			}
			set
			{
				m_enuZoomQuality = value;
				Invalidate();
			}
		}

		/// <summary>
		/// Handles the mouse over the image (pan, zoom ...); null for none.
		/// </summary>
		public Navigator Navigator
		{
			get
			{
				return m_pNavigator;
			}
			set
			{
				m_pNavigator = value;
			}
		}

		protected override void OnMouseDown(System.Windows.Forms.MouseEventArgs e)
		{
			base.OnMouseDown(e);
			OnWorkspaceMouseDown(e);
			if (m_pNavigator != null)
				m_pNavigator.OnMouseDown(this, e);
			if (m_pRubberband != null)
				m_pRubberband.OnMouseDown(this, e);
		}

		protected override void OnMouseMove(System.Windows.Forms.MouseEventArgs e)
		{
			base.OnMouseMove(e);
			if (m_pNavigator != null)
				m_pNavigator.OnMouseMove(this, e);
			if (m_pRubberband != null)
				m_pRubberband.OnMouseMove(this, e);
		}

		protected override void OnMouseUp(System.Windows.Forms.MouseEventArgs e)
		{
			base.OnMouseUp(e);
			if (m_pNavigator != null)
				m_pNavigator.OnMouseUp(this, e);
			if (m_pRubberband != null)
				m_pRubberband.OnMouseUp(this, e);
		}

		/// <summary>
		/// The point of the zoomed image shown at the control's top left corner.
		/// </summary>
		public Point ScrollingPosition
		{
			get
			{
				// AutoScrollPosition reads as negative offsets once scrolled, but its setter takes
				// positive ones, so the getter negates it to match what the setter accepts.
				return new Point(-AutoScrollPosition.X, -AutoScrollPosition.Y);
			}
			set
			{
				AutoScrollPosition = value;
			}
		}

		/// <summary>
		/// The cursor shown over the control when no other is asked for.
		/// </summary>
		public new Cursor DefaultCursor
		{
			get
			{
				return m_pDefaultCursor;
			}
			set
			{
				m_pDefaultCursor = value;
				Cursor = value;
			}
		}

		private bool HasImage
		{
			get
			{
				return m_pBitmap != null && !m_pBitmap.IsEmpty;
			}
		}

		private void UpdateZoom()
		{
			if (HasImage && m_enuZoomMode != ZoomMode.None)
			{
				// For a 200x100 bitmap in a 400x300 client, the ratios are 2 and 3, so fit starts
				// at 2. FitToWidth gives 2, FitToHeight 3, BestFit min(1, 2) = 1, ActualSize 1,
				// and any other mode keeps the smaller ratio.
				float fit = Math.Min((float)ClientSize.Width / m_pBitmap.Width, (float)ClientSize.Height / m_pBitmap.Height);
				if (m_enuZoomMode == ZoomMode.FitToWidth)
					fit = (float)ClientSize.Width / m_pBitmap.Width;
				else if (m_enuZoomMode == ZoomMode.FitToHeight)
					fit = (float)ClientSize.Height / m_pBitmap.Height;
				else if (m_enuZoomMode == ZoomMode.BestFit)
					fit = Math.Min(1f, fit);
				else if (m_enuZoomMode == ZoomMode.ActualSize)
					fit = 1f;
				// A client of zero width or height gives a fit of 0, which the Zoom setter would
				// reject, so in that case only the layout is refreshed with the old zoom.
				if (fit > 0f)
				{
					Zoom = fit;
					return;
				}
			}
			UpdateLayout();
		}

		private void UpdateLayout()
		{
			// With BestFit or AspectRatioFit, no scroll area is set, because those modes size the
			// image to the client. Otherwise the scroll area is the zoomed size rounded up.
			AutoScrollMinSize = HasImage && m_enuZoomMode != ZoomMode.BestFit && m_enuZoomMode != ZoomMode.AspectRatioFit
				? new Size((int)Math.Ceiling(m_pBitmap.Width * m_fltZoom), (int)Math.Ceiling(m_pBitmap.Height * m_fltZoom))
				: Size.Empty;
			Invalidate();
		}

		/// <summary>
		/// Where the zoomed image lies in client coordinates: centred when smaller than the control.
		/// </summary>
		private Rectangle ImageRectangle
		{
			get
			{
				if (!HasImage)
					return Rectangle.Empty;
				int width = (int)Math.Round(m_pBitmap.Width * m_fltZoom);
				int height = (int)Math.Round(m_pBitmap.Height * m_fltZoom);
				// When the image is narrower than the client it is centred, so width 300 in a
				// client 400 wide gives x 50. Otherwise x follows the negative scroll offset.
				int x = width < ClientSize.Width ? (ClientSize.Width - width) / 2 : AutoScrollPosition.X;
				int y = height < ClientSize.Height ? (ClientSize.Height - height) / 2 : AutoScrollPosition.Y;
				return new Rectangle(x, y, width, height);
			}
		}

		protected override void OnResize(EventArgs e)
		{
			base.OnResize(e);
			UpdateZoom();
		}

		protected override void OnPaint(PaintEventArgs e)
		{
			base.OnPaint(e);
			if (!HasImage)
				return;
			// The bitmap stays locked while it and its display copy are drawn, and the finally
			// block unlocks it even if drawing throws. The rubberband is painted only after the
			// unlock.
			m_pBitmap.Lock();
			try
			{
				// Without a high-quality setting, a reduced image is drawn with bilinear
				// smoothing, and a zoom of 1 or more uses nearest neighbour, which keeps enlarged
				// pixels sharp.
				e.Graphics.InterpolationMode = m_enuZoomQuality == ZoomQuality.HighQuality
					? System.Drawing.Drawing2D.InterpolationMode.HighQualityBicubic
					: m_enuZoomQuality == ZoomQuality.HighQualityBilinear ? System.Drawing.Drawing2D.InterpolationMode.HighQualityBilinear
					: m_fltZoom < 1f ? System.Drawing.Drawing2D.InterpolationMode.Bilinear : System.Drawing.Drawing2D.InterpolationMode.NearestNeighbor;
				e.Graphics.DrawImage(DisplayBitmap, ImageRectangle);
				PaintWorkspaceBorder(e.Graphics);
			}
			finally
			{
				m_pBitmap.Unlock();
			}
			if (m_pRubberband != null)
				m_pRubberband.Paint(this, e.Graphics);
		}
	}
}
