namespace Dalrivex.GraphicsMill
{
  /// <summary>
  /// Static-only helper; the private constructor blocks instantiation.
  /// </summary>
  internal class Validator
  {
    private Validator()
    {
    }
  }
}
