/*
 * Carries one frame's bitmap, index, time and intermediate-frame flag to a watermark-drawing
 * handler, through read-only properties.
 */
using System;
using System.Runtime.InteropServices;

namespace Dalrivex.GraphicsMill.Codecs
{
	public 
	class AviDrawWatermarkEventArgs : EventArgs
	{
		/// <summary>
		/// A null bitmap raises ArgumentNullException and a frameIndex below 0 raises
		/// ArgumentOutOfRangeException; time is not checked, so any value is accepted.
		/// </summary>
		public AviDrawWatermarkEventArgs(Bitmap bitmap, int frameIndex, int time, 
			[MarshalAs(UnmanagedType.U1)] bool intermediateFrame)
		{
			m_pBitmap = bitmap;
			m_intFrameIndex = frameIndex;
			m_intTime = time;
			m_bIntermediateFrame = intermediateFrame;

			if(bitmap == null)
				throw new ArgumentNullException("bitmap");

			if(frameIndex < 0)
				throw new ArgumentOutOfRangeException("frameIndex");
		}

		public Bitmap Bitmap
		{
			get
			{
				return m_pBitmap;
			}
		}

		public int FrameIndex
		{
			get
			{
				return m_intFrameIndex;
			}
		}

		public int Time
		{
			get
			{
				return m_intTime;
			}
		}

		public bool IntermediateFrame
		{
			get
			{
				return m_bIntermediateFrame;
			}
		}

		private Bitmap m_pBitmap;
		private int m_intFrameIndex;
		private int m_intTime;
		private bool m_bIntermediateFrame;
	}
}
