namespace Dalrivex.GraphicsMill
{
	public delegate void BitmapChangedEventHandler(object sender, BitmapChangedEventArgs e);

	/// <summary>
	/// What changed a bitmap. The values are those that the programs compare with.
	/// </summary>
	public enum BitmapChange
	{
		/// <summary>
		/// The pixels were loaded or written.
		/// </summary>
		Pixels = 0,

		/// <summary>
		/// Undo brought back the pixels before the last change.
		/// </summary>
		Undo = 47,

		/// <summary>
		/// Redo brought back the pixels that Undo took away.
		/// </summary>
		Redo = 48,
	}

	public class BitmapChangedEventArgs : System.EventArgs
	{
		private readonly BitmapChange m_enuChange;

		public BitmapChangedEventArgs(BitmapChange change)
		{
			m_enuChange = change;
		}

		public BitmapChange Change
		{
			get
			{
				return m_enuChange;
			}
		}
	}
}
