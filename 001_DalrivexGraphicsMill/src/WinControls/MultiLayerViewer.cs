/*
 * Hosts layers of vector objects in a scrollable control, where the workspace size sets the
 * scrollable area. Painting fills the workspace white, draws every object of every layer with this
 * control as the coordinate mapper, then lets the current designer draw on top. Mouse and key
 * events go to the current designer first: a true result from a mouse notification repaints the
 * control, and a key result sets Handled. Workspace coordinates are control pixels shifted by the
 * scroll position, and RenderWorkspace draws the same layers into a bitmap through a scale-only
 * mapper.
 */
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;

namespace Dalrivex.GraphicsMill.WinControls
{
	/// <summary>
	/// Shows the layers of vector objects on a white workspace, with scroll bars when it is larger
	/// than the control, and hands the keyboard and mouse to the current designer. The workspace
	/// is measured in pixels of a 96 DPI screen.
	/// </summary>
	public class MultiLayerViewer : ScrollableControl, IVObjectHost, ICoordinateMapper
	{
		/// <summary>
		/// RenderWorkspace scales by resolution / 96, so 300 DPI gives a factor of 3.125.
		/// </summary>
		private const float ScreenResolution = 96f;

		private readonly LayerCollection m_pLayers = new LayerCollection();
		private Layer m_pCurrentLayer;
		/// <summary>
		/// Fallback for CurrentDesigner = null, and the designer the constructor connects.
		/// </summary>
		private readonly IDesigner m_pDefaultDesigner = new GenericVObjectEditDesigner(null);
		private IDesigner m_pCurrentDesigner;
		private float m_fltWorkspaceWidth;
		private float m_fltWorkspaceHeight;

		public MultiLayerViewer()
		{
			SetStyle(ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer | ControlStyles.ResizeRedraw | ControlStyles.UserPaint, true);
			AutoScroll = true;
			BackColor = SystemColors.AppWorkspace;
			// Any change to the layers repaints the control.
			m_pLayers.Changed += delegate { Invalidate(); };
			// Set through the property so the designer gets NotifyConnect; m_pCurrentDesigner is
			// still null here, so nothing is disconnected.
			CurrentDesigner = m_pDefaultDesigner;
		}

		public LayerCollection Layers
		{
			get
			{
				return m_pLayers;
			}
		}

		public Layer CurrentLayer
		{
			get
			{
				return m_pCurrentLayer;
			}
			set
			{
				m_pCurrentLayer = value;
			}
		}

		/// <summary>
		/// The connected designer; null connects the default designer.
		/// </summary>
		public IDesigner CurrentDesigner
		{
			get
			{
				return m_pCurrentDesigner;
			}
			set
			{
				if (value == null)
					value = m_pDefaultDesigner;
				// Assigning the designer already connected does nothing, so it is not disconnected
				// and reconnected.
				if (value == m_pCurrentDesigner)
					return;
				// The old designer is disconnected before the new one is connected and the view
				// repainted.
				if (m_pCurrentDesigner != null)
					m_pCurrentDesigner.NotifyDisconnect();
				m_pCurrentDesigner = value;
				value.NotifyConnect(this);
				Invalidate();
			}
		}

		public IDesigner DefaultDesigner
		{
			get
			{
				return m_pDefaultDesigner;
			}
		}

		public ICoordinateMapper CoordinateMapper
		{
			get
			{
				return this;
			}
		}

		public float WorkspaceWidth
		{
			get
			{
				return m_fltWorkspaceWidth;
			}
			set
			{
				m_fltWorkspaceWidth = value;
				UpdateLayout();
			}
		}

		public float WorkspaceHeight
		{
			get
			{
				return m_fltWorkspaceHeight;
			}
			set
			{
				m_fltWorkspaceHeight = value;
				UpdateLayout();
			}
		}

		private void UpdateLayout()
		{
			// Rounding up keeps a fractional workspace fully reachable by scrolling: a width of
			// 100.2 gives a scroll width of 101.
			AutoScrollMinSize = new Size((int)Math.Ceiling(m_fltWorkspaceWidth), (int)Math.Ceiling(m_fltWorkspaceHeight));
			Invalidate();
		}

		public PointF ControlToWorkspace(Point point)
		{
			// AutoScrollPosition is zero or negative once scrolled, so subtracting it adds the
			// scrolled distance: scrolled by 50, control x 10 maps to workspace x 60.
			return new PointF(point.X - AutoScrollPosition.X, point.Y - AutoScrollPosition.Y);
		}

		public Matrix GetWorkspaceToControlTransform()
		{
			// The inverse of ControlToWorkspace, a translation by the scroll position; the caller
			// owns the returned Matrix.
			return new Matrix(1f, 0f, 0f, 1f, AutoScrollPosition.X, AutoScrollPosition.Y);
		}

		/// <summary>
		/// Draws the layers into a new image at the given resolution: the workspace keeps its size
		/// in inches, so its pixel size grows with the resolution.
		/// </summary>
		public Bitmap RenderWorkspace(float resolution)
		{
			float scale = resolution / ScreenResolution;
			// An 800×600 workspace at 300 DPI gives scale 3.125 and a 2500×1875 image.
			System.Drawing.Bitmap image = new System.Drawing.Bitmap((int)Math.Round(m_fltWorkspaceWidth * scale), (int)Math.Round(m_fltWorkspaceHeight * scale), System.Drawing.Imaging.PixelFormat.Format24bppRgb);
			// Fonts are sized for the screen; the scale below does the rest.
			image.SetResolution(ScreenResolution, ScreenResolution);
			using (Graphics g = Graphics.FromImage(image))
			{
				g.Clear(System.Drawing.Color.White);
				DrawLayers(g, new Rectangle(Point.Empty, image.Size), new ScaleMapper(scale));
			}
			// Setting the requested resolution after drawing makes pixel size and DPI together
			// keep the workspace's size in inches.
			image.SetResolution(resolution, resolution);
			return new Bitmap(image);
		}

		private void DrawLayers(Graphics g, Rectangle renderingRect, ICoordinateMapper coordinateMapper)
		{
			foreach (Layer layer in m_pLayers)
				foreach (VObject vObject in layer.VObjects)
					vObject.Draw(renderingRect, g, coordinateMapper);
		}

		protected override void OnPaint(PaintEventArgs e)
		{
			base.OnPaint(e);
			// The workspace rectangle starts at the scroll position; the clip keeps objects inside
			// it and is reset before the designer draws so its marks can reach outside.
			Rectangle workspace = new Rectangle(AutoScrollPosition, AutoScrollMinSize);
			e.Graphics.FillRectangle(Brushes.White, workspace);
			e.Graphics.SetClip(workspace);
			DrawLayers(e.Graphics, workspace, this);
			e.Graphics.ResetClip();
			m_pCurrentDesigner.Draw(e.Graphics);
		}

		protected override void OnMouseDown(System.Windows.Forms.MouseEventArgs e)
		{
			// Taking focus on a press lets later key events reach the designer.
			Focus();
			if (m_pCurrentDesigner.NotifyMouseDown(e))
				Invalidate();
			base.OnMouseDown(e);
		}

		protected override void OnMouseMove(System.Windows.Forms.MouseEventArgs e)
		{
			if (m_pCurrentDesigner.NotifyMouseMove(e))
				Invalidate();
			base.OnMouseMove(e);
		}

		protected override void OnMouseUp(System.Windows.Forms.MouseEventArgs e)
		{
			if (m_pCurrentDesigner.NotifyMouseUp(e))
				Invalidate();
			base.OnMouseUp(e);
		}

		protected override void OnDoubleClick(EventArgs e)
		{
			if (m_pCurrentDesigner.NotifyMouseDoubleClick(e))
				Invalidate();
			base.OnDoubleClick(e);
		}

		protected override void OnKeyDown(KeyEventArgs e)
		{
			e.Handled = m_pCurrentDesigner.NotifyKeyDown(e);
			base.OnKeyDown(e);
		}

		protected override void OnKeyUp(KeyEventArgs e)
		{
			e.Handled = m_pCurrentDesigner.NotifyKeyUp(e);
			base.OnKeyUp(e);
		}

		/// <summary>
		/// Maps the workspace onto an image at a scale.
		/// </summary>
		private class ScaleMapper : ICoordinateMapper
		{
			private readonly float m_fltScale;

			public ScaleMapper(float scale)
			{
				m_fltScale = scale;
			}

			public PointF ControlToWorkspace(Point point)
			{
				// Inverse of the matrix below: image x 312.5 at scale 3.125 maps back to workspace
				// x 100.
				return new PointF(point.X / m_fltScale, point.Y / m_fltScale);
			}

			public Matrix GetWorkspaceToControlTransform()
			{
				return new Matrix(m_fltScale, 0f, 0f, m_fltScale, 0f, 0f);
			}
		}
	}
}
