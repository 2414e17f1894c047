using System;
using System.Collections;
using System.Collections.Generic;
using System.Globalization;
using System.Text;

namespace Dalrivex.GraphicsMill.Codecs
{
	/// <summary>
	/// Metadata items by numeric key (EXIF or IPTC). An item holds one value or several
	/// (GetItemArray); the indexer reads the single value and sets the item to one value.
	/// </summary>
	public abstract class MetadataDictionary : IDisposable
	{
		private readonly SortedDictionary<long, object[]> m_pItems = new SortedDictionary<long, object[]>();

		/// <summary>
		/// The value of a one-value item, or the values of another.
		/// </summary>
		public object this[object key]
		{
			get
			{
				object[] values = GetItemArray(key);
				return values.Length == 1 ? values[0] : values;
			}
			set
			{
				SetItemArray(key, new object[] { value });
			}
		}

		public int Count
		{
			get
			{
				return m_pItems.Count;
			}
		}

		/// <summary>
		/// The keys (Int64), in ascending order.
		/// </summary>
		public ICollection Keys
		{
			get
			{
				List<object> keys = new List<object>();
				foreach (long key in m_pItems.Keys)
					keys.Add(key);
				return keys;
			}
		}

		public bool Contains(object key)
		{
			return m_pItems.ContainsKey(ToKey(key));
		}

		public void Add(object key, object value)
		{
			if (Contains(key))
				throw new ArgumentException("An item with this key is already in the dictionary.", "key");
			this[key] = value;
		}

		public void Remove(object key)
		{
			m_pItems.Remove(ToKey(key));
		}

		public object[] GetItemArray(object key)
		{
			object[] values;
			if (!m_pItems.TryGetValue(ToKey(key), out values))
				throw new Exception("The dictionary holds no item with this key.");
			return (object[])values.Clone();
		}

		public void SetItemArray(object key, object[] values)
		{
			if (values == null || values.Length == 0)
				throw new ArgumentNullException("values");
			m_pItems[ToKey(key)] = (object[])values.Clone();
		}

		/// <summary>
		/// What the key stands for, such as "Camera make".
		/// </summary>
		public abstract string GetKeyDescription(object key);

		/// <summary>
		/// The item's values as text: numbers and fractions separated by spaces, texts by "; ".
		/// </summary>
		public string GetItemString(object key)
		{
			StringBuilder text = new StringBuilder();
			foreach (object value in GetItemArray(key))
			{
				if (text.Length > 0)
					text.Append(value is string ? "; " : " ");
				if (value is byte[])
					text.Append(string.Join(" ", Array.ConvertAll((byte[])value, delegate(byte b) { return b.ToString(CultureInfo.InvariantCulture); })));
				else if (value is Bitmap)
					text.Append(string.Format("Bitmap {0}x{1}", ((Bitmap)value).Width, ((Bitmap)value).Height));
				else
					text.Append(Convert.ToString(value, CultureInfo.InvariantCulture));
			}
			return text.ToString();
		}

		public void Dispose()
		{
			m_pItems.Clear();
		}

		internal static long ToKey(object key)
		{
			if (key == null)
				throw new ArgumentNullException("key");
			return Convert.ToInt64(key, CultureInfo.InvariantCulture);
		}
	}
}
