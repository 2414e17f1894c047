/*
 * Shows a Canvas of layered vector objects as absolutely placed HTML elements inside a div the
 * size of the workspace. The Canvas property keeps one canvas per page path and control in the
 * session and replaces it on a page's first request. Render turns each object's centre, size and
 * angle into CSS, with pictures as img elements and rectangles as coloured divs.
 * ImageVObject.LoadImage loads a picture and resizes its rectangle while keeping the top left
 * corner.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using Dalrivex.GraphicsMill.AjaxControls.VectorObjects;

namespace Dalrivex.GraphicsMill.AjaxControls
{
	/// <summary>
	/// Shows a Canvas of rectangles and pictures; the user drags the unlocked objects. The canvas
	/// lives in the session between requests of the page.
	/// </summary>
	public class CanvasViewer : WebControl
	{
		public Canvas Canvas
		{
			get
			{
				// Joining the request path and UniqueID gives each page and control its own canvas
				// in the session.
				string key = "CanvasViewer:" + Page.Request.Path + ":" + UniqueID;
				Canvas canvas = (Canvas)Page.Session[key];
				// A new canvas is made when the session has none, or on a non-postback request the
				// first time it is read; Context.Items marks that request, so later reads in the
				// same request return the same canvas.
				if (canvas == null || !Page.IsPostBack && !Context.Items.Contains(key))
				{
					canvas = new Canvas();
					Page.Session[key] = canvas;
					Context.Items[key] = true;
				}
				return canvas;
			}
		}

		protected override void Render(HtmlTextWriter writer)
		{
			Canvas canvas = Canvas;
			writer.Write("<div id=\"{0}\" class=\"canvas\" style=\"position:relative;overflow:hidden;width:{1}px;height:{2}px\">", ClientID, F(canvas.WorkspaceWidth), F(canvas.WorkspaceHeight));
			foreach (Layer layer in canvas.Layers)
				foreach (VObject v in layer.VObjects)
				{
					// Left and top are the centre minus half the size, so centre 100 and width 40
					// give left 80; the rotation is applied about the element's centre.
					string style = string.Format("position:absolute;left:{0}px;top:{1}px;width:{2}px;height:{3}px;transform:rotate({4}deg)",
						F(v.Rectangle.CenterX - v.Width / 2), F(v.Rectangle.CenterY - v.Height / 2), F(v.Width), F(v.Height), F(v.Rectangle.Angle));
					string attributes = string.Format("data-name=\"{0}\" data-locked=\"{1}\" data-proportional=\"{2}\"", HttpUtility.HtmlAttributeEncode(v.Name), v.Locked ? "true" : "false",
						v is ImageVObject && !((ImageVObject)v).Permissions.AllowArbitraryResize ? "true" : "false");
					// Pictures without a file name, and objects that are neither pictures nor
					// rectangles, write nothing.
					if (v is ImageVObject && ((ImageVObject)v).FileName != null)
						writer.Write("<img src=\"{0}\" {1} style=\"{2}\" alt=\"\" />", HttpUtility.HtmlAttributeEncode(BitmapViewer.ToUrl(this, ((ImageVObject)v).FileName)), attributes, style);
					else if (v is RectangleVObject)
						writer.Write("<div {0} style=\"{1};background:{2}\"></div>", attributes, style, System.Drawing.ColorTranslator.ToHtml(((RectangleVObject)v).FillColor));
				}
			writer.Write("</div>");
		}

		private static string F(double value)
		{
			// Invariant culture keeps a dot as the decimal point for CSS whatever the server
			// culture, with at most two decimals: 12.5 gives "12.5" and 3 gives "3".
			return value.ToString("0.##", CultureInfo.InvariantCulture);
		}
	}
}

namespace Dalrivex.GraphicsMill.AjaxControls.VectorObjects.Math
{
	public struct PointF
	{
		public float X;
		public float Y;

		public PointF(float x, float y)
		{
			X = x;
			Y = y;
		}
	}

	/// <summary>
	/// A rectangle by its centre, size and angle in degrees.
	/// </summary>
	public struct RotatedRectangleF
	{
		public float CenterX;
		public float CenterY;
		public float Width;
		public float Height;
		public float Angle;

		public RotatedRectangleF(float centerX, float centerY, float width, float height, float angle)
		{
			CenterX = centerX;
			CenterY = centerY;
			Width = width;
			Height = height;
			Angle = angle;
		}
	}
}

namespace Dalrivex.GraphicsMill.AjaxControls.VectorObjects
{
	public class Canvas
	{
		private readonly LayerCollection m_pLayers = new LayerCollection();

		public LayerCollection Layers
		{
			get { return m_pLayers; }
		}

		public bool PreviewColorManagementEnabled { get; set; }

		public float WorkspaceWidth { get; set; } = 551;

		public float WorkspaceHeight { get; set; } = 400;
	}

	public class LayerCollection : List<Layer>
	{
		public Layer GetByName(string name)
		{
			// The first layer with that name, or null if none has it.
			return Find(layer => layer.Name == name);
		}
	}

	public class Layer
	{
		private readonly VObjectCollection m_pVObjects = new VObjectCollection();

		public string Name { get; set; }

		public VObjectCollection VObjects
		{
			get { return m_pVObjects; }
		}
	}

	public class VObjectCollection : List<VObject>
	{
		public VObject[] GetVObjectsByName(string name)
		{
			// An empty array when no object has the name.
			return FindAll(v => v.Name == name).ToArray();
		}
	}

	/// <summary>
	/// An object of the canvas: its rectangle (centre, size, angle) in workspace units.
	/// </summary>
	public abstract class VObject
	{
		public string Name { get; set; }

		public bool Locked { get; set; }

		public Math.RotatedRectangleF Rectangle { get; set; }

		public float Width
		{
			get { return Rectangle.Width; }
			// The rectangle is a struct returned by value, so it is copied, changed and assigned
			// back; the centre stays, so the object grows equally on both sides.
			set { Math.RotatedRectangleF r = Rectangle; r.Width = value; Rectangle = r; }
		}

		public float Height
		{
			get { return Rectangle.Height; }
			set { Math.RotatedRectangleF r = Rectangle; r.Height = value; Rectangle = r; }
		}

		/// <summary>
		/// The top left corner.
		/// </summary>
		public Math.PointF Location
		{
			// Centre (100, 60) with size 40 by 20 gives (80, 50); the setter keeps size and angle
			// and moves the centre.
			get { return new Math.PointF(Rectangle.CenterX - Width / 2, Rectangle.CenterY - Height / 2); }
			set { Rectangle = new Math.RotatedRectangleF(value.X + Width / 2, value.Y + Height / 2, Width, Height, Rectangle.Angle); }
		}
	}

	public class RectangleVObject : VObject
	{
		public RectangleVObject(float x, float y, float width, float height)
		{
			// x and y are the top left corner, turned into a centre: (10, 20) with size 100 by 50
			// gives (60, 45) at angle 0.
			Rectangle = new Math.RotatedRectangleF(x + width / 2, y + height / 2, width, height, 0);
		}

		public System.Drawing.Color FillColor { get; set; }

		public float BorderWidth { get; set; }
	}

	public class Permissions
	{
		public bool AllowArbitraryResize { get; set; } = true;

		public bool AllowProportionalResize { get; set; } = true;
	}

	public class ImageVObject : VObject
	{
		private readonly Permissions m_pPermissions = new Permissions();
		private Bitmap m_pBitmap;

		public ImageVObject()
		{
		}

		public ImageVObject(FileInfo file)
		{
			LoadImage(file, true, false);
		}

		public Permissions Permissions
		{
			get { return m_pPermissions; }
		}

		internal string FileName { get; private set; }

		/// <summary>
		/// The picture, in its own pixels.
		/// </summary>
		public Bitmap Bitmap
		{
			get { return m_pBitmap; }
		}

		/// <summary>
		/// Loads the picture. With its actual size it takes the picture's size in pixels; else,
		/// with proportional fit, it takes the largest size inside its present bounds.
		/// </summary>
		public void LoadImage(FileInfo file, bool actualSize, bool proportionalFit)
		{
			if (m_pBitmap != null)
				m_pBitmap.Dispose();
			m_pBitmap = new Bitmap(file.FullName);
			FileName = file.FullName;
			float width = m_pBitmap.Width, height = m_pBitmap.Height;
			if (!actualSize)
			{
				// With bounds 200 by 100 and a 400 by 400 picture, the scale is min(0.5, 0.25) =
				// 0.25, giving 100 by 100; without proportional fit the present bounds are kept.
				float scale = proportionalFit ? System.Math.Min(Width / width, Height / height) : 1;
				width = proportionalFit ? width * scale : Width;
				height = proportionalFit ? height * scale : Height;
			}
			// Keeps the top left corner: centre 100 with width 200 has its left edge at 0, so a
			// new width of 100 gives centre 50; the angle is kept.
			Rectangle = new Math.RotatedRectangleF(Rectangle.CenterX - Width / 2 + width / 2, Rectangle.CenterY - Height / 2 + height / 2, width, height, Rectangle.Angle);
		}
	}
}
