using Dalrivex.GraphicsMill;

namespace Dalrivex.GraphicsMill.Codecs
{
  /// <summary>
  /// The <b>AviAlphaTransition</b> class represents an alpha fade-in out transition and contains properties used
  /// to save this fading to an AVI file.
  /// </summary>
  /// <seealso cref="AviTransition"/>
  /// <seealso cref="AviWriter"/>
  public sealed class AviAlphaTransition : AviTransition
  {
    #region Constructor
    public unsafe AviAlphaTransition()
    {
      try
      {
        // Allocates the native dissolve object. If construction fails, the allocation is freed in
        // the finally block, so the memory does not leak.
        ImagingFramework.DissolveTransition* p = (ImagingFramework.DissolveTransition*)Module1.@new(20u);

        try
        {
          m_pInternalTransition = (ImagingFramework.AviTransition*)(p != null ? Module1.DissolveTransition_AlphaTransition(p) : (ImagingFramework.DissolveTransition*)null);
        }
        finally
        {
          // A null result means the native constructor did not produce an object; the raw
          // allocation is freed here, and the null check below then throws.
          if(m_pInternalTransition == null)
          {
            Module1.delete((void*)p);
          }
        }

        if(m_pInternalTransition == null)
        {
          throw new UnexpectedException("Unable to commit memory.");
        }
      }
      catch
      {
        // Dispose runs before the exception is rethrown, so partly built native state is released.
        Dispose();

        throw;
      }
    }
    #endregion
  }
}
