namespace Dalrivex.GraphicsMill.Codecs
{
	/// <summary>
	/// The half of AviWatermark that 022_DalrivexGraphicsMill/src/Codecs/AviWatermark.cs leaves out:
	/// the drawing on each frame that the writer writes, through Module1.OnWatermarkCallback.
	/// </summary>
	public sealed partial class AviWatermark
	{
		/// <summary>
		/// Raises DrawingWatermark, draws the bitmap and the timer, then raises DrawnWatermark, all
		/// on the frame's pixels. The time is the frame's, in hundredths of a second.
		/// </summary>
		internal unsafe void OnDrawWatermark(uint frameIndex, int bInterFrame, ImagingFramework.BitmapData* pFrameBitmap)
		{
			Bitmap bitmap = Module1.ToBitmap(pFrameBitmap);
			try
			{
				int time = m_pAviWriter._FrameIndexToTime((int)frameIndex) / 10;
				AviDrawWatermarkEventArgs e = new AviDrawWatermarkEventArgs(bitmap, (int)frameIndex, time, bInterFrame != 0);
				raise_DrawingWatermark(this, e);

				if (m_bBitmapVisible && m_pBitmap != null)
				{
					m_pBitmap.Draw(bitmap, m_objBitmapOffset.X, m_objBitmapOffset.Y, m_pBitmap.Width, m_pBitmap.Height, m_enBitmapCombineMode, 1f, Transforms.InterpolationMode.Low);
				}

				if (m_bTimerVisible)
				{
					using (Drawing.GdiGraphics graphics = bitmap.GetGdiGraphics())
					{
						graphics.DrawString(PrepareTimerString((int)frameIndex, time), m_pTimerFont, m_pTimerBrush, m_objTimerOffset.X, m_objTimerOffset.Y);
					}
				}

				raise_DrawnWatermark(this, e);
			}
			finally
			{
				Module1.ReleaseBitmap(bitmap);
			}
		}
	}
}
