using System.Windows.Forms;

namespace Dalrivex.GraphicsMill.WinControls
{
	/// <summary>
	/// A column of a ThumbnailListView's detailed view. The text id says what the column shows
	/// of each file: -1 its full path, 0 its name, 1 its size, 2 its type, 3 its creation date.
	/// </summary>
	public class ListColumn : ColumnHeader
	{
		private readonly int m_intTextInfoId;

		public ListColumn(int textInfoId, string caption, int width, HorizontalAlignment textAlign)
		{
			m_intTextInfoId = textInfoId;
			Text = caption;
			Width = width;
			TextAlign = textAlign;
		}

		internal int TextInfoId
		{
			get
			{
				return m_intTextInfoId;
			}
		}
	}
}
