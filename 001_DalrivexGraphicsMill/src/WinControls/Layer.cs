namespace Dalrivex.GraphicsMill.WinControls
{
	/// <summary>
	/// One layer of a MultiLayerViewer: its vector objects, drawn bottom first.
	/// </summary>
	public class Layer
	{
		private readonly VObjectCollection m_pVObjects = new VObjectCollection();

		public VObjectCollection VObjects
		{
			get
			{
				return m_pVObjects;
			}
		}
	}
}
