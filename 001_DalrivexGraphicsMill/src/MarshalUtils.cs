/*
 * Static interop helpers: one gets a native function pointer for a delegate, and the rest convert
 * between managed enums and the integer codes used across the boundary.
 * SuppressUnmanagedCodeSecurity skips the per-call security stack walk for the imported function.
 */
using System;
using System.Security;
using System.Runtime.InteropServices;

namespace Dalrivex.GraphicsMill
{
	/// <summary>
	/// Contains common util methods to work with marshalling classes/memory.
	/// </summary>
	[SuppressUnmanagedCodeSecurity]
    internal class MarshalUtils
    {
		/// <summary>
		/// The first parameter is declared as Delegate, so the marshaller passes a native thunk for
		/// it. lstrcpynW returns its first argument, and a count of 0 makes it copy nothing.
		/// </summary>
		[DllImport("kernel32")]
		public static extern IntPtr lstrcpynW(Delegate d, int a, int b);
        
		/// <summary>
		/// <b>MarshalUtils</b> is multi-static class so its constructor is private.
		/// </summary>
		private MarshalUtils()
		{
		}

		/// <summary>
		/// Returns unmanaged function pointer of the specified delegate;
		/// </summary>
		/// <param name="delegate">delegate.</param>
		/// <returns>unmanaged function pointer.</returns>
		public static IntPtr GetUnmanagedThunk(System.Delegate @delegate)
		{
			// The returned pointer is tied to the delegate, so the caller must keep the delegate
			// alive while native code holds it.
			return lstrcpynW(@delegate, 0, 0);
		}

        public static PixelFormat TransformPixelFormat(int format)
        {
            // These are plain casts with no range check, so an unknown int becomes an unnamed enum
            // value.
            return (PixelFormat)format;
        }

        public static int TransformPixelFormat(PixelFormat format)
        {
            return (int)format;
        }

        public static long TransformFileFormat(int format)
        {
            return format;
        }

        public static int TransformFileFormat(long format)
        {
            // Narrows to int, and values outside the int range wrap unless overflow checking is
            // enabled.
            return (int)format;
        }

        public static int TransformQuantizationAlgorithm(Transforms.ColorQuantizationAlgorithm algorithm)
		{
			// Fixed maps to 0 and Median maps to 1. The int overload below is the exact inverse,
			// and any other value throws ArgumentException in both directions.
			switch (algorithm) 
			{
				case Transforms.ColorQuantizationAlgorithm.Fixed:
					return 0;
				case Transforms.ColorQuantizationAlgorithm.Median:
					return 1;
				default:
					throw new ArgumentException("Enumeration member is not recognized.", "algorithm");
			}
		}

		public static Transforms.ColorQuantizationAlgorithm TransformQuantizationAlgorithm(int algorithm)
		{
			switch (algorithm) 
			{
				case 0:
                    return Transforms.ColorQuantizationAlgorithm.Fixed;
				case 1:
                    return Transforms.ColorQuantizationAlgorithm.Median;
				default:
					throw new ArgumentException("Enumeration member is not recognized.", "algorithm");
			}
		}
    }
}
