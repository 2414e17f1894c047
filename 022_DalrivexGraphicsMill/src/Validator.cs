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

    /// <summary>
    /// Refuses a value that names no member of the enum.
    /// </summary>
    internal static void ValidateEnum(string paramName, System.Type enumType, object value)
    {
      if (!System.Enum.IsDefined(enumType, value))
        throw new System.ComponentModel.InvalidEnumArgumentException(paramName, System.Convert.ToInt32(value), enumType);
    }
  }
}
