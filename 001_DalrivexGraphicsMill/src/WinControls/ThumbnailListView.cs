using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace Dalrivex.GraphicsMill.WinControls
{
	/// <summary>
	/// A list of files that shows thumbnails of the pictures among them, or their icons, names
	/// and details.
	/// </summary>
	public partial class ThumbnailListView : ListView
	{
		private const int IconSize = 48;

		private readonly ListItemCollection m_pItems;
		private readonly ImageList m_pThumbnails = new ImageList();
		private readonly ImageList m_pIcons = new ImageList();
		private readonly ImageList m_pSmallIcons = new ImageList();
		private View m_enuView = View.Thumbnail;
		private Image m_pListItemBackgroundImage;
		private Image m_pListItemForegroundImage;
		private bool m_bUseDragToMove;

		public event EventHandler SelectedItemsChanged;

		public ThumbnailListView()
		{
			m_pItems = new ListItemCollection(this);
			m_pThumbnails.ColorDepth = ColorDepth.Depth32Bit;
			m_pThumbnails.ImageSize = new Size(100, 100);
			m_pIcons.ColorDepth = ColorDepth.Depth32Bit;
			m_pIcons.ImageSize = new Size(IconSize, IconSize);
			m_pSmallIcons.ColorDepth = ColorDepth.Depth32Bit;
			m_pSmallIcons.ImageSize = new Size(16, 16);
			SmallImageList = m_pSmallIcons;
			HideSelection = false;
			View = View.Thumbnail;
		}

		internal ListViewItemCollection BaseItems
		{
			get
			{
				return base.Items;
			}
		}

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public new ListItemCollection Items
		{
			get
			{
				return m_pItems;
			}
		}

		public new IListItem[] SelectedItems
		{
			get
			{
				IListItem[] items = new IListItem[base.SelectedItems.Count];
				for (int i = 0; i < items.Length; i++)
					items[i] = (IListItem)base.SelectedItems[i];
				return items;
			}
		}

		public new int[] SelectedIndices
		{
			get
			{
				int[] indices = new int[base.SelectedIndices.Count];
				base.SelectedIndices.CopyTo(indices, 0);
				Array.Sort(indices);
				return indices;
			}
		}

		public new View View
		{
			get
			{
				return m_enuView;
			}
			set
			{
				m_enuView = value;
				switch (value)
				{
					case View.Detailed:
						base.View = System.Windows.Forms.View.Details;
						break;
					case View.List:
						base.View = System.Windows.Forms.View.List;
						break;
					case View.LargeIcon:
						LargeImageList = m_pIcons;
						base.View = System.Windows.Forms.View.LargeIcon;
						break;
					default:
						LargeImageList = m_pThumbnails;
						base.View = System.Windows.Forms.View.LargeIcon;
						break;
				}
			}
		}

		public Size ThumbnailSize
		{
			get
			{
				return m_pThumbnails.ImageSize;
			}
			set
			{
				m_pThumbnails.ImageSize = value;
				foreach (ListViewItem item in base.Items)
					Prepare(item);
			}
		}

		public Image ListItemBackgroundImage
		{
			get
			{
				return m_pListItemBackgroundImage;
			}
			set
			{
				m_pListItemBackgroundImage = value;
			}
		}

		public Image ListItemForegroundImage
		{
			get
			{
				return m_pListItemForegroundImage;
			}
			set
			{
				m_pListItemForegroundImage = value;
			}
		}

		/// <summary>
		/// Whether dragging items within the list moves them by itself; when false the program's
		/// own drag handlers do the work.
		/// </summary>
		public bool UseDragToMove
		{
			get
			{
				return m_bUseDragToMove;
			}
			set
			{
				m_bUseDragToMove = value;
				if (value)
					AllowDrop = true;
			}
		}

		public void SetInsertMark(int index, bool afterItem)
		{
			InsertionMark.AppearsAfterItem = afterItem;
			InsertionMark.Index = index;
		}

		/// <summary>
		/// The item nearest to the point, and whether the point lies after its middle; -1 when the
		/// list is empty.
		/// </summary>
		public void InsertMarkHitTest(Point point, ref int index, ref bool afterItem)
		{
			index = base.Items.Count == 0 ? -1 : InsertionMark.NearestIndex(point);
			afterItem = false;
			if (index < 0)
				return;
			Rectangle bounds = base.Items[index].Bounds;
			afterItem = base.View == System.Windows.Forms.View.LargeIcon
				? point.X > bounds.Left + bounds.Width / 2
				: point.Y > bounds.Top + bounds.Height / 2;
		}

		public void GetItemPosition(int index, ref Point position)
		{
			if (index >= 0 && index < base.Items.Count)
				position = base.Items[index].Position;
		}

		public void SetItemPosition(int index, Point position)
		{
			if (index >= 0 && index < base.Items.Count && base.View == System.Windows.Forms.View.LargeIcon && !AutoArrange)
				base.Items[index].Position = position;
		}

		protected override void OnSelectedIndexChanged(EventArgs e)
		{
			base.OnSelectedIndexChanged(e);
			if (SelectedItemsChanged != null)
				SelectedItemsChanged(this, e);
		}

		/// <summary>
		/// With UseDragToMove, the selected items are dragged by their indices.
		/// </summary>
		protected override void OnItemDrag(ItemDragEventArgs e)
		{
			base.OnItemDrag(e);
			if (m_bUseDragToMove)
				DoDragDrop(SelectedIndices, DragDropEffects.Move);
		}

		/// <summary>
		/// The dragged items are moved; the insertion mark shows where they would go.
		/// </summary>
		protected override void OnDragOver(DragEventArgs e)
		{
			base.OnDragOver(e);
			if (!m_bUseDragToMove || !e.Data.GetDataPresent(typeof(int[])))
				return;
			e.Effect = DragDropEffects.Move;
			int index = -1;
			bool afterItem = false;
			InsertMarkHitTest(PointToClient(new Point(e.X, e.Y)), ref index, ref afterItem);
			SetInsertMark(index, afterItem);
		}

		protected override void OnDragLeave(EventArgs e)
		{
			base.OnDragLeave(e);
			if (m_bUseDragToMove)
				SetInsertMark(-1, false);
		}

		/// <summary>
		/// Moves the dragged items, in their order, to the insertion mark; none where it shows none
		/// (over the dragged item itself).
		/// </summary>
		protected override void OnDragDrop(DragEventArgs e)
		{
			base.OnDragDrop(e);
			int[] indices = e.Data.GetData(typeof(int[])) as int[];
			if (!m_bUseDragToMove || indices == null || InsertionMark.Index < 0)
				return;
			int index = InsertionMark.Index + (InsertionMark.AppearsAfterItem ? 1 : 0);
			SetInsertMark(-1, false);
			ListViewItem[] items = Array.ConvertAll(indices, i => base.Items[i]);
			BeginUpdate();
			foreach (ListViewItem item in items)
			{
				if (item.Index < index)
					index--;
				base.Items.Remove(item);
			}
			foreach (ListViewItem item in items)
				base.Items.Insert(index++, item);
			EndUpdate();
			m_pItems.Sync();
		}

		/// <summary>
		/// Fills an item's column texts and images before it joins the list.
		/// </summary>
		internal void Prepare(ListViewItem item)
		{
			ThumbnailListItem thumbnailItem = item as ThumbnailListItem;
			if (thumbnailItem == null)
				return;
			if (Columns.Count > 0)
			{
				item.SubItems.Clear();
				for (int i = 0; i < Columns.Count; i++)
				{
					ListColumn column = Columns[i] as ListColumn;
					string text = thumbnailItem.GetText(column == null ? 0 : column.TextInfoId);
					if (i == 0)
						item.Text = text;
					else
						item.SubItems.Add(text);
				}
			}
			string key = thumbnailItem.Pidl.Path;
			if (m_pThumbnails.Images.ContainsKey(key))
				m_pThumbnails.Images.RemoveByKey(key);
			if (!m_pIcons.Images.ContainsKey(key))
			{
				using (System.Drawing.Bitmap picture = LoadPicture(key))
				{
					m_pIcons.Images.Add(key, Fit(picture, m_pIcons.ImageSize));
					m_pSmallIcons.Images.Add(key, Fit(picture, m_pSmallIcons.ImageSize));
					m_pThumbnails.Images.Add(key, Fit(picture, m_pThumbnails.ImageSize));
				}
			}
			else
			{
				using (System.Drawing.Bitmap picture = LoadPicture(key))
					m_pThumbnails.Images.Add(key, Fit(picture, m_pThumbnails.ImageSize));
			}
			item.ImageKey = key;
		}

		/// <summary>
		/// The picture in the file, or null for a folder or a file that GDI+ can't read.
		/// </summary>
		private static System.Drawing.Bitmap LoadPicture(string path)
		{
			try
			{
				if (System.IO.File.Exists(path))
				{
					// Read as the library's ImageReader reads (GDI+ misreads a CMYK file's inks),
					// a CMYK picture converted as the viewer converts it.
					byte[] data = System.IO.File.ReadAllBytes(path);
					using (Bitmap bitmap = new Bitmap(Bitmap.LoadGdiBitmap(new System.IO.MemoryStream(data))))
					{
						bitmap.LoadColorSpace(data);
						return bitmap.IsCmyk ? bitmap.ToRgbGdiBitmap(false) : Bitmap.CloneGdiBitmap(bitmap._GdiBitmap);
					}
				}
			}
			catch (System.Exception)
			{
			}
			return null;
		}

		/// <summary>
		/// The picture reduced to fit the size, centred on a transparent square; a grey frame when
		/// there is no picture.
		/// </summary>
		private static Image Fit(System.Drawing.Bitmap picture, Size size)
		{
			System.Drawing.Bitmap result = new System.Drawing.Bitmap(size.Width, size.Height, System.Drawing.Imaging.PixelFormat.Format32bppArgb);
			using (Graphics g = Graphics.FromImage(result))
			{
				if (picture == null)
				{
					g.DrawRectangle(Pens.Gray, 1, 1, size.Width - 3, size.Height - 3);
					return result;
				}
				float scale = Math.Min(1f, Math.Min((float)size.Width / picture.Width, (float)size.Height / picture.Height));
				int width = Math.Max(1, (int)(picture.Width * scale));
				int height = Math.Max(1, (int)(picture.Height * scale));
				g.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.HighQualityBilinear;
				g.DrawImage(picture, (size.Width - width) / 2, (size.Height - height) / 2, width, height);
			}
			return result;
		}
	}
}
