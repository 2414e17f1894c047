using System;
using System.Drawing;
using System.Drawing.Imaging;
using System.Runtime.InteropServices;

/// <summary>
/// The half of Module1 that 022_DalrivexGraphicsMill/src/Module1.cs calls and leaves out: the C++
/// runtime's memory functions, over the process heap, and the constructors and accessors of the
/// engine's transitions (stubs/ImagingFramework). Its objects hold nothing but their memory.
/// </summary>
internal partial class Module1 {

internal static unsafe void* @new(uint size) {
  return Marshal.AllocHGlobal((int)size).ToPointer();
}

internal static unsafe void delete(void* p) {
  if (p != null)
    Marshal.FreeHGlobal((IntPtr)p);
}

internal static unsafe void free(void* p) {
  delete(p);
}

internal static unsafe void ReleaseReference(void* p) {
  delete(p);
}

internal static unsafe void DestroyObject(void* p) {
  delete(p);
}

/// <summary>
/// The enumerator holds no compressors of its own here (AviCompressor lists them), so nothing is
/// torn down before its memory is deleted.
/// </summary>
internal static unsafe void DestroyCompressorEnumerator(ImagingFramework.AviCompressorEnumerator* p) {
}

internal static void _invalid_parameter_noinfo() {
  throw new ArgumentOutOfRangeException();
}

internal static unsafe int memmove_s(void* dest, uint destSize, void* src, uint count) {
  if (count > destSize)
    _invalid_parameter_noinfo();
  Buffer.MemoryCopy(src, dest, destSize, count);
  return 0;
}

/// <summary>
/// A new stripes transition: ten stripes coming in (mode 1).
/// </summary>
internal static unsafe ImagingFramework.StripesTransition* StripesTransition_Construct(ImagingFramework.StripesTransition* p) {
  p->mode = 1;
  p->stripeCount = 10u;
  return p;
}

internal static unsafe int StripesTransition_GetMode(ImagingFramework.StripesTransition* p) {
  return p->mode;
}

internal static unsafe void StripesTransition_SetMode(ImagingFramework.StripesTransition* p, int mode) {
  p->mode = mode;
}

internal static unsafe uint StripesTransition_GetStripeCount(ImagingFramework.StripesTransition* p) {
  return p->stripeCount;
}

internal static unsafe void StripesTransition_SetStripeCount(ImagingFramework.StripesTransition* p, uint stripeCount) {
  p->stripeCount = stripeCount;
}

internal static unsafe ImagingFramework.DissolveTransition* DissolveTransition_AlphaTransition(ImagingFramework.DissolveTransition* p) {
  return p;
}

/// <summary>
/// Gives a callback transition the tag that its callbacks carry (0: none).
/// </summary>
internal static unsafe void AviFrame_ImportTransition(ImagingFramework.CallbackTransition* p, long tag) {
  if (p != null)
    p->tag = (void*)tag;
}

/// <summary>
/// The pixels of a GDI+ bitmap as the engine's bitmap, locked until the caller unlocks them.
/// </summary>
internal static unsafe ImagingFramework.BitmapData LockBitmap(System.Drawing.Bitmap bitmap, out System.Drawing.Imaging.BitmapData locked) {
  locked = bitmap.LockBits(new Rectangle(0, 0, bitmap.Width, bitmap.Height), ImageLockMode.ReadWrite, PixelFormat.Format32bppArgb);
  ImagingFramework.BitmapData data;
  data.width = locked.Width;
  data.height = locked.Height;
  data.stride = locked.Stride;
  data.scan0 = locked.Scan0.ToPointer();
  return data;
}

/// <summary>
/// A Bitmap over the engine's bitmap: what is drawn on it lands in its pixels.
/// </summary>
internal static unsafe Dalrivex.GraphicsMill.Bitmap ToBitmap(ImagingFramework.BitmapData* data) {
  return new Dalrivex.GraphicsMill.Bitmap(new System.Drawing.Bitmap(data->width, data->height, data->stride, PixelFormat.Format32bppArgb, (IntPtr)data->scan0));
}

/// <summary>
/// Puts what was drawn on a Bitmap of ToBitmap into the engine's pixels, and releases it: GDI+
/// keeps drawing apart until the pixels are locked.
/// </summary>
internal static void ReleaseBitmap(Dalrivex.GraphicsMill.Bitmap bitmap) {
  System.Drawing.Bitmap pixels = bitmap._GdiBitmap;
  pixels.UnlockBits(pixels.LockBits(new Rectangle(0, 0, pixels.Width, pixels.Height), ImageLockMode.ReadOnly, PixelFormat.Format32bppArgb));
  bitmap.Dispose();
}
}
