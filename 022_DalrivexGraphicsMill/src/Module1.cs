using System;
using System.Runtime.InteropServices;

internal partial class Module1 {

/// <summary>
/// Layout: word 0 is the pointer, word 1 a nonzero owns flag, word 2 the release kind (0 reference
/// release, 1 object destroy, 2 free); an unowned pointer is only cleared, never released.
/// </summary>
internal static unsafe void ReleasePointerHolder(ImagingFramework.PointerHolder* a) {
  if (*(int*)((uint)a + 4u) != 0)
  {
    uint num = *(uint*)a;
    if (num != 0u)
    {
      switch (*(int*)((uint)a + 8u))
        {
        case 0:
          ReleaseReference((void*)num);
          break;
        case 1:
          DestroyObject((void*)num);
          break;
        case 2:
          free((void*)num);
          break;
        }
      *(int*)a = 0;
    }
  }
  else
    *(int*)a = 0;
}

/// <summary>
/// Words 1..3 hold begin, end and capacity; all three are zeroed so the vector reads as empty after
/// the buffer is deleted.
/// </summary>
internal static unsafe void TidyCompressorVector(std.CompressorVector* a) {
  uint num = *(uint*)((uint)a + 4u);
  if (num != 0u)
    delete((void*)num);
  *(int*)((uint)a + 4u) = 0;
  *(int*)((uint)a + 8u) = 0;
  *(int*)((uint)a + 12u) = 0;
}

/// <summary>
/// Elements are 4-byte pointers, so count is (end - begin) &gt;&gt; 2; for example, 0x1010 - 0x1000
/// gives 4. A null begin means an empty vector.
/// </summary>
internal static unsafe uint GetCompressorCount(std.CompressorVector* a) {
  uint num1 = *(uint*)((uint)a + 4u);
  int num2;
  if (num1 == 0u)
    num2 = 0;
  else
    num2 = *(int*)((uint)a + 8u) - (int) num1 >> 2;
  return (uint) num2;
}

internal static unsafe ImagingFramework.AviCompressor** GetCompressorAt(std.CompressorVector* a, uint _Pos) {
  uint num = *(uint*)((uint)a + 4u);
  // Out-of-range or empty access goes to the invalid-parameter handler before any pointer
  // arithmetic.
  if (num == 0u || _Pos >= (uint) (*(int*)((uint)a + 8u) - (int) num >> 2))
    _invalid_parameter_noinfo();
  return (ImagingFramework.AviCompressor**) ((void*)((int) (_Pos * 4u) + *(int*)((uint)a + 4u)));
}

/// <summary>
/// The enumerator is torn down before its storage is deleted; reversing these steps would run
/// teardown on freed memory.
/// </summary>
internal static unsafe void ReleaseEnumeratorHolder(ImagingFramework.EnumeratorHolder* a) {
  if (*(int*)((uint)a + 4u) != 0)
  {
    uint num = *(uint*)a;
    if (num != 0u)
    {
      ImagingFramework.AviCompressorEnumerator* z = (ImagingFramework.AviCompressorEnumerator*) num;
      DestroyCompressorEnumerator(z);
      delete((void*)z);
      *(int*)a = 0;
    }
    *(int*)a = 0;
  }
  else
    *(int*)a = 0;
}

/// <summary>
/// Writes the same pointer value _Count times and returns one past the last slot written; zero
/// count returns _Ptr unchanged.
/// </summary>
internal static unsafe ImagingFramework.AviCompressor** FillCompressors(std.CompressorVector* a, ImagingFramework.AviCompressor** _Ptr, uint _Count, ImagingFramework.AviCompressor** _Val) {
  uint num = _Count;
  ImagingFramework.AviCompressor** index = _Ptr;
  if (0u < _Count)
  {
    do
    {
      *(int*)index = *(int*)_Val;
      --num;
      index = (ImagingFramework.AviCompressor**) ((void*) ((uint) index + 4u));
    }
    while (num != 0u);
  }
  return (ImagingFramework.AviCompressor**) ((void*) ((int) (_Count * 4u) + (uint) _Ptr));
}

internal static unsafe void DeallocateCompressors(std.CompressorAllocator* a, ImagingFramework.AviCompressor** _Ptr, uint __unnamed001) {
  delete((void*)_Ptr);
}

internal static unsafe ImagingFramework.AviCompressor** CopyCompressors(std.CompressorVector* a, ImagingFramework.AviCompressor** _First, ImagingFramework.AviCompressor** _Last, ImagingFramework.AviCompressor** _Ptr) {
  int _SrcSize;
  // Copies [_First, _Last) forward to _Ptr; memmove_s permits overlapping ranges.
  uint _Size = (uint) (int) ((uint) _Last - (uint) _First >> 2);
  _SrcSize = (int) _Size * 4;
  void* voidPtr = (void*) (_SrcSize + (uint) _Ptr);
  if (0u < _Size)
    memmove_s((void*) _Ptr, (uint) _SrcSize, (void*) _First, (uint) _SrcSize);
  return (ImagingFramework.AviCompressor**) voidPtr;
}

internal static unsafe ImagingFramework.AviCompressor** CopyCompressorsBackward(ImagingFramework.AviCompressor** _First, ImagingFramework.AviCompressor** _Last, ImagingFramework.AviCompressor** _Dest) {
  int _SrcSize;
  // Copies so the block ends at _Dest, returning the new start; used when shifting elements toward
  // higher addresses.
  int num = (int) ((uint) _Last - (uint) _First >> 2);
  _SrcSize = num * 4;
  ImagingFramework.AviCompressor** voidPtr = (ImagingFramework.AviCompressor**) ((uint) _Dest - (uint) _SrcSize);
  if (num > 0)
    memmove_s((void*) voidPtr, (uint) _SrcSize, (void*) _First, (uint) _SrcSize);
  return voidPtr;
}

/// <summary>
/// pTag must be a GCHandle to a live AviCustomTransition; a freed handle or other target type fails
/// here.
/// </summary>
internal static unsafe void OnTransitionCallback(ImagingFramework.CallbackTransition* pTransition, uint uintFrameIndex, uint uintInterFramesTotal, void* pTag) {
  GCHandle gcHandle = GCHandle.FromIntPtr(new IntPtr(pTag));
  ((Dalrivex.GraphicsMill.Codecs.AviCustomTransition) gcHandle.Target).OnDrawTransition(pTransition, uintFrameIndex, uintInterFramesTotal);
}

/// <summary>
/// Sets the owns flag so the holder releases the bitmap unless DetachBitmap takes it first.
/// </summary>
internal static unsafe ImagingFramework.BitmapHolder* InitBitmapHolder(ImagingFramework.BitmapHolder* a, ImagingFramework.BitmapData* pPointer) {
  *(int*)((uint)a + 4u) = 1;
  *(int*)a = (int)pPointer;
  return a;
}

/// <summary>
/// Clearing the pointer hands ownership to the caller, so the holder will not release it.
/// </summary>
internal static unsafe ImagingFramework.BitmapData* DetachBitmap(ImagingFramework.BitmapHolder* a) {
  uint num = *(uint*)a;
  *(int*)a = 0;
  return (ImagingFramework.BitmapData*) num;
}

internal static unsafe void OnWatermarkCallback(uint uintFrameIndex, int bInterFrame, ImagingFramework.BitmapData* pFrameBitmap, void* pTag) {
  GCHandle gcHandle = GCHandle.FromIntPtr(new IntPtr(pTag));
  ((Dalrivex.GraphicsMill.Codecs.AviWatermark) gcHandle.Target).OnDrawWatermark(uintFrameIndex, bInterFrame, pFrameBitmap);
}
}
