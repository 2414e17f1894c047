using Dalrivex.GraphicsMill;

namespace Dalrivex.GraphicsMill.Codecs
{
  /// <summary>
  /// The <b>AviTransition</b> class is the base class for all AVI transitions.
  /// </summary>
  public partial class AviTransition : LockableObject
  {
    #region Member variables
    /// <summary>
    /// Native transition object set by each subclass constructor; it stays null if creation fails.
    /// </summary>
    internal unsafe ImagingFramework.AviTransition* m_pInternalTransition;
    #endregion

    #region Constructor
    internal AviTransition()
    {
    }
    #endregion

    #region Internal properties
    internal unsafe ImagingFramework.AviTransition* _InternalTransition
    {
      get
      {
        return m_pInternalTransition;
      }
    }
    #endregion
  }
}
