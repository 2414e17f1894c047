using System;
using System.IO;
using System.Windows.Forms;

namespace Dalrivex.GraphicsMill.WinControls
{
	/// <summary>
	/// An item of a list control that can be selected.
	/// </summary>
	public interface IListItem
	{
		bool Selected { get; set; }
	}

	/// <summary>
	/// A file or folder shown in a ThumbnailListView.
	/// </summary>
	public class ThumbnailListItem : ListViewItem, IListItem, ICloneable
	{
		private readonly Pidl m_pPidl;

		public ThumbnailListItem(Pidl pidl)
		{
			if (pidl == null)
				throw new ArgumentNullException("pidl");
			m_pPidl = pidl;
			Text = GetText(0);
		}

		public static ThumbnailListItem[] Create(Pidl[] pidls)
		{
			ThumbnailListItem[] items = new ThumbnailListItem[pidls.Length];
			for (int i = 0; i < pidls.Length; i++)
				items[i] = new ThumbnailListItem(pidls[i]);
			return items;
		}

		public Pidl Pidl
		{
			get
			{
				return m_pPidl;
			}
		}

		public override object Clone()
		{
			return new ThumbnailListItem(m_pPidl);
		}

		/// <summary>
		/// The text that a ListColumn with this text id shows.
		/// </summary>
		public string GetText(int textInfoId)
		{
			string path = m_pPidl.Path;
			switch (textInfoId)
			{
				case -1:
					return path;
				case 0:
					return System.IO.Path.GetFileName(path);
				case 1:
					return File.Exists(path) ? Math.Max(1L, (new FileInfo(path).Length + 1023) / 1024) + " KB" : "";
				case 2:
					string extension = System.IO.Path.GetExtension(path);
					return Directory.Exists(path) ? "Folder" : extension.Length > 1 ? extension.Substring(1).ToUpperInvariant() + " File" : "File";
				case 3:
					return File.GetCreationTime(path).ToString();
				default:
					return "";
			}
		}
	}
}
