/*
 * Converts between managed types and the plain integers the native imaging code uses, and turns
 * delegates into unmanaged function pointers. Pixel and file formats pass through as simple casts.
 * Quantization algorithms map explicitly to 0 and 1, and anything else is refused.
 */
using Dalrivex.GraphicsMill.Transforms;
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using System.Security;

namespace Dalrivex.GraphicsMill
{
  [SuppressUnmanagedCodeSecurity]
  internal class MarshalUtils
  {
    /// <summary>
    /// Calls lstrcpynW with zero lengths only to get the marshalled function pointer of a delegate
    /// back as a pointer.
    /// </summary>
    [MethodImpl(MethodImplOptions.ForwardRef)]
    [DllImport("kernel32", EntryPoint = "lstrcpynW")]
    public static extern IntPtr lstrcpynW(Delegate d, int a, int b);

    private MarshalUtils()
    {
    }

    /// <summary>
    /// The marshaller converts the delegate to a function pointer for the call. That pointer stays
    /// usable only while the delegate itself stays reachable.
    /// </summary>
    public static IntPtr GetUnmanagedThunk(Delegate @delegate)
    {
      return MarshalUtils.lstrcpynW(@delegate, 0, 0);
    }

    public static PixelFormat TransformPixelFormat(int format)
    {
      return (PixelFormat) format;
    }

    public static int TransformPixelFormat(PixelFormat format)
    {
      return (int) format;
    }

    public static long TransformFileFormat(int format)
    {
      return (long) format;
    }

    /// <summary>
    /// Narrowing cast: bits above the low 32 of the long are dropped.
    /// </summary>
    public static int TransformFileFormat(long format)
    {
      return (int) format;
    }

    public static int TransformQuantizationAlgorithm(ColorQuantizationAlgorithm algorithm)
    {
      switch (algorithm)
      {
        case ColorQuantizationAlgorithm.OctreeQuantization:
          return 0;
        case ColorQuantizationAlgorithm.PatternQuantization:
          return 1;
        default:
          throw new ArgumentException("Enumeration member is not recognized.", nameof (algorithm));
      }
    }

    /// <summary>
    /// Inverse of the mapping above; any integer other than 0 or 1 throws.
    /// </summary>
    public static ColorQuantizationAlgorithm TransformQuantizationAlgorithm(int algorithm)
    {
      switch (algorithm)
      {
        case 0:
          return ColorQuantizationAlgorithm.OctreeQuantization;
        case 1:
          return ColorQuantizationAlgorithm.PatternQuantization;
        default:
          throw new ArgumentException("Enumeration member is not recognized.", nameof (algorithm));
      }
    }
  }
}
