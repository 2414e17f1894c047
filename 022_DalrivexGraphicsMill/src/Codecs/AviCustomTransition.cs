/*
 * Lets managed code draw an AVI transition. GetEvent gives native code an opaque pointer to a GC
 * handle on this object and remembers the writer. ReturnEvent frees the handle and forgets the
 * writer, so the two calls must come in pairs. Drawing is done by OnDrawTransition overrides or by
 * DrawTransition subscribers, which raise_DrawTransition invokes.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace Dalrivex.GraphicsMill.Codecs
{
  public partial class AviCustomTransition : AviTransition
  {
    private AviDrawTransitionEventHandler DrawTransitionEvent;
    private AviWriter m_pAviWriter;
    private GCHandle m_objPinnedHandle;

    public virtual void OnDrawTransition(
      Bitmap previousBitmap,
      Bitmap resultBitmap,
      Bitmap nextBitmap,
      int intermediateFrameIndex,
      int intermediateFrameCount)
    {
    }

    internal unsafe void* GetEvent(AviWriter writer)
    {
      if (writer == null)
        throw new ArgumentNullException(nameof (writer));
      // An existing handle is reused, so repeated calls before ReturnEvent hand out the same
      // pointer.
      if (!this.m_objPinnedHandle.IsAllocated)
        this.m_objPinnedHandle = GCHandle.Alloc(this);
      this.m_pAviWriter = writer;
      return ((IntPtr) this.m_objPinnedHandle).ToPointer();
    }

    internal void ReturnEvent()
    {
      if (this.m_objPinnedHandle.IsAllocated)
        this.m_objPinnedHandle.Free();
      this.m_pAviWriter = null;
    }

    public event AviDrawTransitionEventHandler DrawTransition
    {
      [MethodImpl(MethodImplOptions.Synchronized)] add {
        this.DrawTransitionEvent = (AviDrawTransitionEventHandler) Delegate.Combine(this.DrawTransitionEvent, value);
      }
      [MethodImpl(MethodImplOptions.Synchronized)] remove {
        this.DrawTransitionEvent = (AviDrawTransitionEventHandler) Delegate.Remove(this.DrawTransitionEvent, value);
      }
    }

    [SpecialName]
    protected void raise_DrawTransition(object i1, AviDrawTransitionEventArgs i2)
    {
      // Reading the field once stops a concurrent unsubscribe from nulling it between the check
      // and the call.
      AviDrawTransitionEventHandler transitionEvent = this.DrawTransitionEvent;
      if (transitionEvent == null)
        return;
      transitionEvent(i1, i2);
    }
  }
}
