// STAND-IN for the native objects of the AVI processor in the library's C++ engine
// ("ImagingFramework"), which is not part of this repository. The managed classes of 022 keep
// pointers to them and do the work in their managed halves; these structs hold only the fields
// that Module1 (022 with its half in 001_DalrivexGraphicsMill/src/Module1.Impl.cs) reads and writes.
namespace ImagingFramework
{
	/// <summary>
	/// The native audio streams of an AVI file (AviAudioManager).
	/// </summary>
	internal struct AviAudioManager
	{
	}

	/// <summary>
	/// A native transition between frames (AviTransition), and its three kinds.
	/// </summary>
	internal struct AviTransition
	{
	}

	internal struct DissolveTransition
	{
	}

	/// <summary>
	/// mode is 1 for stripes coming in, 0 for going out.
	/// </summary>
	internal struct StripesTransition
	{
		public int mode;
		public uint stripeCount;
	}

	/// <summary>
	/// A transition whose frames managed code draws: tag is the GCHandle of its
	/// AviCustomTransition; the three bitmaps are those of the frame being drawn.
	/// </summary>
	internal unsafe struct CallbackTransition
	{
		public void* tag;
		public BitmapData previous;
		public BitmapData result;
		public BitmapData next;
	}

	/// <summary>
	/// The pixels of a frame: 32-bit ARGB rows of stride bytes from scan0.
	/// </summary>
	internal unsafe struct BitmapData
	{
		public int width;
		public int height;
		public int stride;
		public void* scan0;
	}

	/// <summary>
	/// Native holders and the compressor enumeration, named by Module1's helpers only.
	/// </summary>
	internal struct PointerHolder
	{
	}

	internal struct EnumeratorHolder
	{
	}

	internal struct BitmapHolder
	{
	}

	internal struct AviCompressor
	{
	}

	internal struct AviCompressorEnumerator
	{
	}
}

namespace std
{
	/// <summary>
	/// The C++ library's vector of compressors and its allocator, named by Module1's helpers only.
	/// </summary>
	internal struct CompressorVector
	{
	}

	internal struct CompressorAllocator
	{
	}
}
