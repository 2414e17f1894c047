// STAND-IN for the native licence key functions of the library's C++ engine ("ImagingFramework"),
// which is not part of this repository. It accepts no key: every key it is given decodes to an
// unvalidated trial edition, whose trial period can't be confirmed.
using System;
using System.Runtime.InteropServices;

namespace ImagingFramework
{
	/// <summary>
	/// A decoded key: 4 bytes of edition flags, as the managed code allocates it.
	/// </summary>
	internal struct LicenceKey
	{
		public uint editionFlags;
	}

	internal static unsafe class NativeMethods
	{
		private const uint TrialEdition = 16384u;

		public static void* operatorNew(uint size)
		{
			return Marshal.AllocHGlobal((int)size).ToPointer();
		}

		public static void operatorDelete(void* memory)
		{
			if (memory != null)
				Marshal.FreeHGlobal((IntPtr)memory);
		}

		public static LicenceKey* clone(LicenceKey* destination, LicenceKey* source)
		{
			*destination = *source;
			return destination;
		}

		public static void destroy(LicenceKey* key)
		{
			key->editionFlags = 0u;
		}

		/// <summary>
		/// True when the key holds every bit of the edition flag asked for.
		/// </summary>
		public static bool getEditionType(LicenceKey* key, uint edition)
		{
			return (key->editionFlags & edition) == edition;
		}

		/// <summary>
		/// Decodes a key for a product into new memory that the caller frees. No key is accepted:
		/// the result is always the trial edition.
		/// </summary>
		public static LicenceKey* decodeKey(string key, int productCode)
		{
			LicenceKey* result = (LicenceKey*)operatorNew(4u);
			result->editionFlags = TrialEdition;
			return result;
		}
	}
}
