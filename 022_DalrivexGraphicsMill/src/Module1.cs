/*
 * Manages native memory for an imaging framework by reading and writing fixed byte offsets inside
 * holder and vector structures. Holders keep a pointer at offset 0 and an ownership flag at offset
 * 4. The release routines dispose of the pointee only when that flag is nonzero, and they clear
 * the pointer either way. The compressor vector stores begin, last and end addresses at offsets 4,
 * 8 and 12, and element counts come from byte spans divided by 4. Two callbacks turn an opaque tag
 * back into a GCHandle to reach managed transition and watermark objects.
 */
using System;
using System.Runtime.InteropServices;

internal partial class Module1 {

internal static unsafe void ReleasePointerHolder(ImagingFramework.PointerHolder* holder) {
  // When the ownership flag is zero, the pointer is cleared without disposing of anything.
  if (*(int*)((uint)holder + 4u) != 0)
  {
    uint pointer = *(uint*)holder;
    if (pointer != 0u)
    {
      // The int at offset 8 chooses how to dispose: 0 releases a reference, 1 destroys the object
      // and 2 frees raw memory. Any other value leaves the pointee alone but still clears the
      // pointer.
      switch (*(int*)((uint)holder + 8u))
        {
        case 0:
          ReleaseReference((void*)pointer);
          break;
        case 1:
          DestroyObject((void*)pointer);
          break;
        case 2:
          free((void*)pointer);
          break;
        }
      *(int*)holder = 0;
    }
  }
  else
    *(int*)holder = 0;
}

/// <summary>
/// Frees the buffer and zeroes all three addresses, so a later GetCompressorCount returns 0.
/// </summary>
internal static unsafe void TidyCompressorVector(std.CompressorVector* vector) {
  uint begin = *(uint*)((uint)vector + 4u);
  if (begin != 0u)
    delete((void*)begin);
  *(int*)((uint)vector + 4u) = 0;
  *(int*)((uint)vector + 8u) = 0;
  *(int*)((uint)vector + 12u) = 0;
}

internal static unsafe uint GetCompressorCount(std.CompressorVector* vector) {
  uint begin = *(uint*)((uint)vector + 4u);
  int count;
  if (begin == 0u)
    count = 0;
  else
    count = *(int*)((uint)vector + 8u) - (int) begin >> 2;
  return (uint) count;
}

internal static unsafe ImagingFramework.AviCompressor** GetCompressorAt(std.CompressorVector* vector, uint _Pos) {
  uint begin = *(uint*)((uint)vector + 4u);
  // A position at or past the count, or any position on an unallocated vector, calls the
  // invalid-parameter handler before the address is formed.
  if (begin == 0u || _Pos >= (uint) (*(int*)((uint)vector + 8u) - (int) begin >> 2))
    _invalid_parameter_noinfo();
  return (ImagingFramework.AviCompressor**) ((void*)((int) (_Pos * 4u) + *(int*)((uint)vector + 4u)));
}

internal static unsafe void ReleaseEnumeratorHolder(ImagingFramework.EnumeratorHolder* holder) {
  if (*(int*)((uint)holder + 4u) != 0)
  {
    uint pointer = *(uint*)holder;
    if (pointer != 0u)
    {
      // Tears down the enumerator's contents first, then frees its memory.
      ImagingFramework.AviCompressorEnumerator* enumerator = (ImagingFramework.AviCompressorEnumerator*) pointer;
      DestroyCompressorEnumerator(enumerator);
      delete((void*)enumerator);
      *(int*)holder = 0;
    }
    *(int*)holder = 0;
  }
  else
    *(int*)holder = 0;
}

internal static unsafe ImagingFramework.AviCompressor** FillCompressors(std.CompressorVector* vector, ImagingFramework.AviCompressor** _Ptr, uint _Count, ImagingFramework.AviCompressor** _Val) {
  uint remaining = _Count;
  ImagingFramework.AviCompressor** slot = _Ptr;
  if (0u < _Count)
  {
    do
    {
      *(int*)slot = *(int*)_Val;
      --remaining;
      slot = (ImagingFramework.AviCompressor**) ((void*) ((uint) slot + 4u));
    }
    while (remaining != 0u);
  }
  // Returns the address just past the filled range, e.g. _Ptr 0x2000 with _Count 3 gives 0x200C;
  // with _Count 0 it returns _Ptr.
  return (ImagingFramework.AviCompressor**) ((void*) ((int) (_Count * 4u) + (uint) _Ptr));
}

internal static unsafe void DeallocateCompressors(std.CompressorAllocator* allocator, ImagingFramework.AviCompressor** _Ptr, uint _Count) {
  // Frees the whole block; _Count is not used.
  delete((void*)_Ptr);
}

internal static unsafe ImagingFramework.AviCompressor** CopyCompressors(std.CompressorVector* vector, ImagingFramework.AviCompressor** _First, ImagingFramework.AviCompressor** _Last, ImagingFramework.AviCompressor** _Ptr) {
  int _SrcSize;
  uint _Size = (uint) (int) ((uint) _Last - (uint) _First >> 2);
  _SrcSize = (int) _Size * 4;
  // The end address is computed up front and returned. memmove_s keeps overlapping source and
  // destination ranges correct.
  void* end = (void*) (_SrcSize + (uint) _Ptr);
  if (0u < _Size)
    memmove_s((void*) _Ptr, (uint) _SrcSize, (void*) _First, (uint) _SrcSize);
  return (ImagingFramework.AviCompressor**) end;
}

internal static unsafe ImagingFramework.AviCompressor** CopyCompressorsBackward(ImagingFramework.AviCompressor** _First, ImagingFramework.AviCompressor** _Last, ImagingFramework.AviCompressor** _Dest) {
  int _SrcSize;
  int count = (int) ((uint) _Last - (uint) _First >> 2);
  _SrcSize = count * 4;
  // The copy fills the range that ends at _Dest, so the start is returned, e.g. two pointers
  // ending at 0x3010 start at 0x3008.
  ImagingFramework.AviCompressor** start = (ImagingFramework.AviCompressor**) ((uint) _Dest - (uint) _SrcSize);
  if (count > 0)
    memmove_s((void*) start, (uint) _SrcSize, (void*) _First, (uint) _SrcSize);
  return start;
}

internal static unsafe void OnTransitionCallback(ImagingFramework.CallbackTransition* pTransition, uint uintFrameIndex, uint uintInterFramesTotal, void* pTag) {
  // pTag must be a GCHandle converted to a pointer whose target is an AviCustomTransition, or the
  // cast below throws.
  GCHandle gcHandle = GCHandle.FromIntPtr(new IntPtr(pTag));
  ((Dalrivex.GraphicsMill.Codecs.AviCustomTransition) gcHandle.Target).OnDrawTransition(pTransition, uintFrameIndex, uintInterFramesTotal);
}

/// <summary>
/// Flag 1 at offset 4 marks the holder as owning the bitmap.
/// </summary>
internal static unsafe ImagingFramework.BitmapHolder* InitBitmapHolder(ImagingFramework.BitmapHolder* holder, ImagingFramework.BitmapData* pBitmap) {
  *(int*)((uint)holder + 4u) = 1;
  *(int*)holder = (int)pBitmap;
  return holder;
}

internal static unsafe ImagingFramework.BitmapData* DetachBitmap(ImagingFramework.BitmapHolder* holder) {
  uint bitmap = *(uint*)holder;
  *(int*)holder = 0;
  return (ImagingFramework.BitmapData*) bitmap;
}

internal static unsafe void OnWatermarkCallback(uint uintFrameIndex, int bInterFrame, ImagingFramework.BitmapData* pFrameBitmap, void* pTag) {
  // As with transitions, the tag must resolve to an AviWatermark for the cast to succeed.
  GCHandle gcHandle = GCHandle.FromIntPtr(new IntPtr(pTag));
  ((Dalrivex.GraphicsMill.Codecs.AviWatermark) gcHandle.Target).OnDrawWatermark(uintFrameIndex, bInterFrame, pFrameBitmap);
}
}
