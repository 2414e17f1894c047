// STAND-IN for the native objects of the AVI processor in the library's C++ engine
// ("ImagingFramework"), which is not part of this repository. Only their names are used: the
// managed classes of 022 keep pointers to them, and their managed halves do the work themselves.
namespace ImagingFramework
{
	/// <summary>
	/// The native audio streams of an AVI file (AviAudioManager).
	/// </summary>
	internal struct AviAudioManager
	{
	}

	/// <summary>
	/// A native transition between frames (AviTransition).
	/// </summary>
	internal struct AviTransition
	{
	}
}
