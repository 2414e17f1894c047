/*
 * Carries the previous, result and next bitmaps and the frame position for one intermediate frame
 * of a transition. The constructor checks them once, so the read-only properties never return a
 * null bitmap or an out-of-range index.
 */
using System;

namespace Dalrivex.GraphicsMill.Codecs
{
  public class AviDrawTransitionEventArgs : EventArgs
  {
    private Bitmap m_pPreviousBitmap;
    private Bitmap m_pNextBitmap;
    private Bitmap m_pResultBitmap;
    private int m_intIntermediateFrameIndex;
    private int m_intIntermediateFrameCount;

    public AviDrawTransitionEventArgs(
      Bitmap previousBitmap,
      Bitmap resultBitmap,
      Bitmap nextBitmap,
      int intermediateFrameIndex,
      int intermediateFrameCount)
    {
      if (previousBitmap == null)
        throw new ArgumentNullException(nameof (previousBitmap));
      if (resultBitmap == null)
        throw new ArgumentNullException(nameof (resultBitmap));
      if (nextBitmap == null)
        throw new ArgumentNullException(nameof (nextBitmap));
      // A count of zero passes this check but then fails the index check below, because no index
      // lies in 0..-1.
      if (intermediateFrameCount < 0)
        throw new ArgumentOutOfRangeException(nameof (intermediateFrameCount));
      // The index must lie in 0..count-1; for example, a count of 5 accepts 0 through 4 and
      // rejects 5.
      if (intermediateFrameIndex < 0 || intermediateFrameIndex > intermediateFrameCount - 1)
        throw new ArgumentOutOfRangeException(nameof (intermediateFrameIndex));
      this.m_pPreviousBitmap = previousBitmap;
      this.m_pResultBitmap = resultBitmap;
      this.m_pNextBitmap = nextBitmap;
      this.m_intIntermediateFrameCount = intermediateFrameCount;
      this.m_intIntermediateFrameIndex = intermediateFrameIndex;
    }

    public Bitmap PreviousBitmap
    {
      get
      {
        return this.m_pPreviousBitmap;
      }
    }

    public Bitmap ResultBitmap
    {
      get
      {
        return this.m_pResultBitmap;
      }
    }

    public Bitmap NextBitmap
    {
      get
      {
        return this.m_pNextBitmap;
      }
    }

    public int IntermediateFrameIndex
    {
      get
      {
        return this.m_intIntermediateFrameIndex;
      }
    }

    public int IntermediateFrameCount
    {
      get
      {
        return this.m_intIntermediateFrameCount;
      }
    }
  }
}
