// STAND-IN for the red-eye removal transform of the library's C++ engine ("ImagingFramework"),
// which is not part of this repository. The managed code names it only as the pointer type of its
// engine object and as the layout of a blob that it found; the red-eye work itself is done in
// managed code (003's RedEyeRemoval, its other half in 001_DalrivexGraphicsMill/src/Transforms/RedEyeRemoval.Impl.cs).
namespace ImagingFramework
{
	internal struct RedEyeRemovalTransform
	{
		/// <summary>
		/// The bounding box of a red area, in the pixels of the mask.
		/// </summary>
		internal struct Blob
		{
			public int left;
			public int top;
			public int width;
			public int height;
		}
	}
}
