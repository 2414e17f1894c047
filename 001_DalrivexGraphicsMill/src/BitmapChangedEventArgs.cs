namespace Dalrivex.GraphicsMill
{
	public delegate void BitmapChangedEventHandler(object sender, BitmapChangedEventArgs e);

	/// <summary>
	/// What changed a bitmap. The values are those that the programs compare with.
	/// </summary>
	public enum BitmapChange
	{
		/// <summary>
		/// The pixels were replaced or written (loaded, converted, emptied, locked and changed).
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

	/// <summary>
	/// Raised when a bitmap's pixels have been changed.
	/// </summary>
	public class BitmapChangedEventArgs : System.EventArgs
	{
		private readonly BitmapChange m_enuChange;

		public BitmapChangedEventArgs() : this(BitmapChange.Pixels)
		{
		}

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
