using System;

namespace Dalrivex.GraphicsMill.Codecs
{
	/// <summary>
	/// The half of AviCustomTransition that 022_DalrivexGraphicsMill/src/Codecs/AviCustomTransition.cs
	/// leaves out: its native callback transition, and the callback that the writer makes through
	/// Module1.OnTransitionCallback for each intermediate frame.
	/// </summary>
	public partial class AviCustomTransition
	{
		public unsafe AviCustomTransition()
		{
			ImagingFramework.CallbackTransition* transition = (ImagingFramework.CallbackTransition*)Module1.@new((uint)sizeof(ImagingFramework.CallbackTransition));
			*transition = new ImagingFramework.CallbackTransition();
			m_pInternalTransition = (ImagingFramework.AviTransition*)transition;
		}

		/// <summary>
		/// Hands the frames before and after the transition, and the intermediate frame to draw
		/// (which shows the frame before until something is drawn on it), to OnDrawTransition and
		/// to the DrawTransition handlers.
		/// </summary>
		internal unsafe void OnDrawTransition(ImagingFramework.CallbackTransition* pTransition, uint frameIndex, uint interFramesTotal)
		{
			using (Bitmap previous = Module1.ToBitmap(&pTransition->previous))
			using (Bitmap next = Module1.ToBitmap(&pTransition->next))
			{
				Bitmap result = Module1.ToBitmap(&pTransition->result);
				try
				{
					OnDrawTransition(previous, result, next, (int)frameIndex, (int)interFramesTotal);
					raise_DrawTransition(this, new AviDrawTransitionEventArgs(previous, result, next, (int)frameIndex, (int)interFramesTotal));
				}
				finally
				{
					Module1.ReleaseBitmap(result);
				}
			}
		}
	}
}
