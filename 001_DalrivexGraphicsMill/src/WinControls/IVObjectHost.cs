namespace Dalrivex.GraphicsMill.WinControls
{
	/// <summary>
	/// What a designer sees of the control that hosts it.
	/// </summary>
	public interface IVObjectHost
	{
		/// <summary>
		/// The layer that tools add objects to and select them from.
		/// </summary>
		Layer CurrentLayer
		{
			get;
		}

		/// <summary>
		/// The connected designer; setting it disconnects the one before.
		/// </summary>
		IDesigner CurrentDesigner
		{
			get;
			set;
		}

		/// <summary>
		/// The designer that selects objects, connected when a tool is done.
		/// </summary>
		IDesigner DefaultDesigner
		{
			get;
		}

		ICoordinateMapper CoordinateMapper
		{
			get;
		}
	}
}
