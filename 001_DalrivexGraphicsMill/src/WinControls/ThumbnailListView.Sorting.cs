using System;
using System.Windows.Forms;

namespace Dalrivex.GraphicsMill.WinControls
{
	public partial class ThumbnailListView
	{
		private bool m_bSortOnColumnClick;
		private int m_intSortedColumn = -1;

		/// <summary>
		/// Whether a click on a column's header sorts the items by that column's text; a second
		/// click on the same column sorts them the other way.
		/// </summary>
		public bool SortOnColumnClick
		{
			get
			{
				return m_bSortOnColumnClick;
			}
			set
			{
				m_bSortOnColumnClick = value;
			}
		}

		protected override void OnColumnClick(ColumnClickEventArgs e)
		{
			base.OnColumnClick(e);
			if (!m_bSortOnColumnClick)
				return;
			int direction = m_intSortedColumn == e.Column ? -1 : 1;
			m_intSortedColumn = direction < 0 ? -1 : e.Column;
			ListViewItem[] items = new ListViewItem[base.Items.Count];
			base.Items.CopyTo(items, 0);
			Array.Sort(items, (first, second) => direction * string.Compare(first.SubItems[e.Column].Text, second.SubItems[e.Column].Text, StringComparison.CurrentCultureIgnoreCase));
			BeginUpdate();
			base.Items.Clear();
			base.Items.AddRange(items);
			EndUpdate();
			m_pItems.Sync();
		}
	}
}
