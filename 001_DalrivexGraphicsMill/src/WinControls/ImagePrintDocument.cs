using System;
using System.Collections;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Printing;

namespace Dalrivex.GraphicsMill.WinControls
{
	/// <summary>
	/// A document that prints the pictures of its source, each in a placeholder, laid out on the
	/// pages as the placement mode and the print options say; without a source, QueryImage asks for
	/// each picture. Each picture is printed once: copies are the caller's to make. Sizes are in
	/// hundredths of an inch, the printer's page unit.
	/// </summary>
	public class ImagePrintDocument : PrintDocument
	{
		private const int Gap = 10;

		private readonly PrintOptions m_pPrintOptions = new PrintOptions();
		private IEnumerator m_pSource;
		private PlacementMode m_enuPlacementMode = PlacementMode.Normal;
		private PrintPlaceholder m_pNextPlaceholder;
		private bool m_bMoreImages;

		public event QueryImageEventHandler QueryImage;

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public PrintOptions PrintOptions
		{
			get
			{
				return m_pPrintOptions;
			}
		}

		/// <summary>
		/// Enumerates the PrintPlaceholders to print; Current is read once each step, and a step
		/// whose Current is no placeholder is passed over.
		/// </summary>
		public IEnumerator Source
		{
			get
			{
				return m_pSource;
			}
			set
			{
				m_pSource = value;
			}
		}

		public PlacementMode PlacementMode
		{
			get
			{
				return m_enuPlacementMode;
			}
			set
			{
				m_enuPlacementMode = value;
			}
		}

		protected virtual void OnQueryImage(QueryImageEventArgs e)
		{
			if (QueryImage != null)
				QueryImage(this, e);
		}

		protected override void OnBeginPrint(PrintEventArgs e)
		{
			m_pNextPlaceholder = null;
			m_bMoreImages = true;
			PrinterSettings.Copies = 1;
			base.OnBeginPrint(e);
		}

		protected override void OnEndPrint(PrintEventArgs e)
		{
			base.OnEndPrint(e);
			// Mono's print preview leaves its preview controller on the document, so that a later
			// Print() would only preview again, and its Print dialog leaves the printer's wrapped,
			// which a later preview keeps and prints with: the default controller comes back once
			// the pages are made.
			System.Windows.Forms.Application.Idle += RestorePrintController;
		}

		private void RestorePrintController(object sender, EventArgs e)
		{
			System.Windows.Forms.Application.Idle -= RestorePrintController;
			PrintController = new StandardPrintController();
		}

		protected override void OnPrintPage(PrintPageEventArgs e)
		{
			base.OnPrintPage(e);
			Rectangle bounds = e.MarginBounds;
			Point position = bounds.Location;
			int rowHeight = 0;
			bool first = true;
			if (m_pNextPlaceholder == null)
				m_pNextPlaceholder = ReadSource();
			while (m_pNextPlaceholder != null)
			{
				Size size = GetPlaceholderSize(m_pNextPlaceholder, bounds.Size);
				if (!first)
				{
					if (m_enuPlacementMode == PlacementMode.Normal)
						break;
					if (position.X + size.Width > bounds.Right)
					{
						position = new Point(bounds.Left, position.Y + rowHeight + Gap);
						rowHeight = 0;
					}
					if (position.Y + size.Height > bounds.Bottom)
						break;
				}
				if (m_enuPlacementMode == PlacementMode.Normal)
					position = new Point(bounds.Left + (bounds.Width - size.Width) / 2, bounds.Top + (bounds.Height - size.Height) / 2);
				DrawPlaceholder(e.Graphics, m_pNextPlaceholder, new Rectangle(position, size));
				position.X += size.Width + Gap;
				rowHeight = Math.Max(rowHeight, size.Height);
				first = false;
				m_pNextPlaceholder = ReadSource();
			}
			e.HasMorePages = m_pNextPlaceholder != null;
		}

		private PrintPlaceholder ReadSource()
		{
			if (m_pSource == null)
				return QueryPlaceholder();
			while (m_pSource != null && m_pSource.MoveNext())
			{
				PrintPlaceholder placeholder = m_pSource.Current as PrintPlaceholder;
				if (placeholder != null)
					return placeholder;
			}
			return null;
		}

		/// <summary>
		/// The placeholder whose picture QueryImage gives, until it says that none follows.
		/// </summary>
		private PrintPlaceholder QueryPlaceholder()
		{
			if (!m_bMoreImages)
				return null;
			QueryImageEventArgs query = new QueryImageEventArgs(new PrintPlaceholder());
			OnQueryImage(query);
			m_bMoreImages = query.HasMoreImages;
			return query.PrintPlaceholder.Image == null ? null : query.PrintPlaceholder;
		}

		/// <summary>
		/// The placeholder's own size, else the options' one, else its picture's real size; turned
		/// to the picture's orientation if the options say so, and reduced to fit the page.
		/// </summary>
		private Size GetPlaceholderSize(PrintPlaceholder placeholder, Size page)
		{
			System.Drawing.Bitmap image = placeholder.Image._GdiBitmap;
			Size size = placeholder.Size.IsEmpty ? m_pPrintOptions.PlaceholderSize : placeholder.Size;
			if (size.IsEmpty)
				size = GetRealSize(image);
			if (m_pPrintOptions.PlaceholderAutoRotate && AreCrossed(size, image.Size))
				size = new Size(size.Height, size.Width);
			float scale = Math.Min(1f, Math.Min((float)page.Width / size.Width, (float)page.Height / size.Height));
			return new Size((int)(size.Width * scale), (int)(size.Height * scale));
		}

		private void DrawPlaceholder(Graphics graphics, PrintPlaceholder placeholder, Rectangle bounds)
		{
			Rectangle box = bounds;
			if (m_pPrintOptions.FooterEnabled)
			{
				// The footer is filled as outlines: Mono's PostScript output places text drawn with
				// DrawString as if the page unit were points.
				Font font = m_pPrintOptions.FooterFont;
				box.Height -= (int)Math.Ceiling(font.GetHeight(graphics));
				using (GraphicsPath path = new GraphicsPath())
				using (StringFormat format = new StringFormat(StringFormatFlags.NoWrap))
				{
					format.Alignment = StringAlignment.Center;
					path.AddString(placeholder.Footer ?? "", font.FontFamily, (int)font.Style, font.SizeInPoints * 100f / 72f, new RectangleF(bounds.Left, box.Bottom, bounds.Width, bounds.Bottom - box.Bottom), format);
					GraphicsState footerState = graphics.Save();
					graphics.SetClip(bounds, CombineMode.Intersect);
					graphics.FillPath(Brushes.Black, path);
					graphics.Restore(footerState);
				}
			}

			// GDI+ draws no CMYK: a CMYK picture is printed from an RGB copy.
			System.Drawing.Bitmap turned = placeholder.Image.IsCmyk ? placeholder.Image.ToGdiplusBitmap() : null;
			System.Drawing.Bitmap image = turned ?? placeholder.Image._GdiBitmap;
			if (m_pPrintOptions.ImageAutoRotate && AreCrossed(image.Size, box.Size))
			{
				turned = turned ?? Bitmap.CloneGdiBitmap(image);
				turned.RotateFlip(RotateFlipType.Rotate90FlipNone);
				image = turned;
			}

			Size real = GetRealSize(image);
			float widthScale = (float)box.Width / real.Width;
			float heightScale = (float)box.Height / real.Height;
			float scale;
			if (m_pPrintOptions.ImageFitMode == ImageFitMode.Crop)
				scale = Math.Max(widthScale, heightScale);
			else if (m_pPrintOptions.ImageFitMode == ImageFitMode.Shrink)
				scale = Math.Min(1f, Math.Min(widthScale, heightScale));
			else
				scale = Math.Min(widthScale, heightScale);
			Size drawn = new Size((int)Math.Round(real.Width * scale), (int)Math.Round(real.Height * scale));

			GraphicsState state = graphics.Save();
			graphics.SetClip(box, CombineMode.Intersect);
			graphics.InterpolationMode = InterpolationMode.HighQualityBicubic;
			graphics.DrawImage(image, new Rectangle(box.Left + (box.Width - drawn.Width) / 2, box.Top + (box.Height - drawn.Height) / 2, drawn.Width, drawn.Height));
			graphics.Restore(state);
			if (turned != null)
				turned.Dispose();
		}

		/// <summary>
		/// The picture's size on paper at its own resolution; a picture that holds none is taken
		/// at 96 dpi.
		/// </summary>
		private static Size GetRealSize(System.Drawing.Bitmap image)
		{
			float horizontal = image.HorizontalResolution > 0 ? image.HorizontalResolution : 96f;
			float vertical = image.VerticalResolution > 0 ? image.VerticalResolution : 96f;
			return new Size((int)Math.Round(image.Width * 100f / horizontal), (int)Math.Round(image.Height * 100f / vertical));
		}

		/// <summary>
		/// Whether one size is landscape and the other portrait.
		/// </summary>
		private static bool AreCrossed(Size first, Size second)
		{
			return (long)(first.Width - first.Height) * (second.Width - second.Height) < 0;
		}
	}
}
