namespace Dalrivex.GraphicsMill.Codecs
{
	/// <summary>
	/// The half of AviTransition that 022_DalrivexGraphicsMill/src/Codecs/AviTransition.cs leaves
	/// out: the native transition is freed with the object.
	/// </summary>
	public partial class AviTransition
	{
		~AviTransition()
		{
			Dispose(false);
		}

		protected internal override unsafe void Dispose(bool disposing)
		{
			Module1.delete(m_pInternalTransition);
			m_pInternalTransition = null;
			base.Dispose(disposing);
		}

		/// <summary>
		/// Tears down a transition whose construction failed.
		/// </summary>
		internal void TearDown()
		{
			Dispose();
		}
	}
}
