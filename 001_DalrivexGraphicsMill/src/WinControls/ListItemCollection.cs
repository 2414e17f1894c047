/*
 * Wraps the owning ThumbnailListView's underlying ListView items as IListItem values and forwards
 * counts, indexing, inserts, removals, swaps and clears to them. Each method here that changes the
 * items ends with Sync, which rebuilds the CollectionBase inner list from the ListView so both
 * views keep the same order. Items are cast between IListItem and ListViewItem, so each IListItem
 * passed in must be a ListViewItem.
 */
using System;
using System.Collections;
using System.Windows.Forms;

namespace Dalrivex.GraphicsMill.WinControls
{
	/// <summary>
	/// The items of a ThumbnailListView, in display order.
	/// </summary>
	public partial class ListItemCollection : IEnumerable
	{
		private readonly ThumbnailListView m_pOwner;

		internal ListItemCollection(ThumbnailListView owner)
		{
			m_pOwner = owner;
		}

		private ListView.ListViewItemCollection BaseItems
		{
			get
			{
				return m_pOwner.BaseItems;
			}
		}

		public int Count
		{
			get
			{
				return BaseItems.Count;
			}
		}

		public IListItem this[int index]
		{
			get
			{
				return (IListItem)BaseItems[index];
			}
		}

		public void Add(IListItem[] items)
		{
			Insert(Count, items);
		}

		public void Insert(int index, IListItem[] items)
		{
			if (items == null)
				throw new ArgumentNullException("items");
			if (index < 0 || index > Count)
				throw new ArgumentOutOfRangeException("index");
			// The finally runs EndUpdate and Sync even when a cast or Prepare throws partway, so
			// items inserted before the failure stay and the inner list matches them.
			m_pOwner.BeginUpdate();
			try
			{
				foreach (IListItem item in items)
				{
					ListViewItem listViewItem = (ListViewItem)item;
					m_pOwner.Prepare(listViewItem);
					// index++ keeps the array's order: items {A, B} inserted at 3 land at 3 and 4.
					BaseItems.Insert(index++, listViewItem);
				}
			}
			finally
			{
				m_pOwner.EndUpdate();
				Sync();
			}
		}

		public void Remove(IListItem[] items)
		{
			if (items == null)
				throw new ArgumentNullException("items");
			foreach (IListItem item in items)
				BaseItems.Remove((ListViewItem)item);
			Sync();
		}

		public int IndexOf(IListItem item)
		{
			return BaseItems.IndexOf((ListViewItem)item);
		}

		/// <summary>
		/// Exchanges the places of two items; both keep their selection.
		/// </summary>
		public void Swap(int index1, int index2)
		{
			if (index1 == index2)
				return;
			int low = Math.Min(index1, index2);
			int high = Math.Max(index1, index2);
			ListViewItem lowItem = BaseItems[low];
			ListViewItem highItem = BaseItems[high];
			bool lowSelected = lowItem.Selected;
			bool highSelected = highItem.Selected;
			// Removing the higher index first keeps the lower one valid: swapping 1 and 4 in
			// [a,b,c,d,e] gives [a,c,d], then [a,e,c,d], then [a,e,c,d,b].
			BaseItems.RemoveAt(high);
			BaseItems.RemoveAt(low);
			BaseItems.Insert(low, highItem);
			BaseItems.Insert(high, lowItem);
			// Selection is read before the removals and set again here, so both items end as
			// selected as they began.
			lowItem.Selected = lowSelected;
			highItem.Selected = highSelected;
			Sync();
		}

		public void Clear()
		{
			BaseItems.Clear();
			Sync();
		}

		public IEnumerator GetEnumerator()
		{
			return BaseItems.GetEnumerator();
		}
	}
}
