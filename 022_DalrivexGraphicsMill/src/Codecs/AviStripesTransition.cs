/*
 * Wraps a native stripes transition for AVI writing. Both constructors allocate and construct the
 * native object and store it as the base class's internal transition; on any failure they call
 * TearDown. The two-argument constructor also applies mode and stripe count, so a validation
 * failure there tears the object down too. Public properties take the lock and delegate to
 * underscore twins. The twins translate between the enum and the native mode code and pass stripe
 * counts as unsigned values.
 */
using System;
using System.Security.Permissions;

namespace Dalrivex.GraphicsMill.Codecs
{
  public sealed class AviStripesTransition : AviTransition
  {
    public AviStripesTransition(
      AviStripesTransitionMode mode,
      int stripeCount)
    {
      unsafe
      {
        ImagingFramework.StripesTransition* transition = (ImagingFramework.StripesTransition*) 0;
        bool succeeded = false;
        try
        {
          // Raw native allocation. If the construct call throws, constructed stays false and the
          // inner finally deletes this memory.
          ImagingFramework.StripesTransition* memory = (ImagingFramework.StripesTransition*) Module1.@new(28U);
          bool constructed = false;
          try
          {
            if (memory != null)
            {
              transition = Module1.StripesTransition_Construct(memory);
              constructed = true;
            }
            else
              transition = (ImagingFramework.StripesTransition*) 0;
            constructed = true;
          }
          finally
          {
            if (!constructed)
              Module1.delete((void*) memory);
          }
          this.m_pInternalTransition = (ImagingFramework.AviTransition*) transition;
          // A failed allocation leaves a null pointer, reported here; the outer finally then tears
          // the object down.
          if (transition == null)
            throw new UnexpectedException("Unable to commit memory.");
          // These go through the validating twins, so an invalid mode or a zero or negative count
          // throws here and the object is torn down.
          this._Mode = mode;
          this._StripeCount = stripeCount;
          succeeded = true;
        }
        finally
        {
          // Any failure after allocation tears the object down, leaving no half-built
          // native transition.
          if (!succeeded)
            this.TearDown();
        }
      }
    }

    public AviStripesTransition()
    {
      unsafe
      {
        ImagingFramework.StripesTransition* transition = (ImagingFramework.StripesTransition*) 0;
        bool succeeded = false;
        try
        {
          ImagingFramework.StripesTransition* memory = (ImagingFramework.StripesTransition*) Module1.@new(28U);
          bool constructed = false;
          try
          {
            if (memory != null)
            {
              transition = Module1.StripesTransition_Construct(memory);
              constructed = true;
            }
            else
              transition = (ImagingFramework.StripesTransition*) 0;
            constructed = true;
          }
          finally
          {
            if (!constructed)
              Module1.delete((void*) memory);
          }
          // With no arguments, mode and stripe count keep the values the native constructor gave
          // them.
          this.m_pInternalTransition = (ImagingFramework.AviTransition*) transition;
          if (transition == null)
            throw new UnexpectedException("Unable to commit memory.");
          succeeded = true;
        }
        finally
        {
          if (!succeeded)
            this.TearDown();
        }
      }
    }

    public AviStripesTransitionMode Mode
    {
      get
      {
        this.Lock();
        try
        {
          return this._Mode;
        }
        finally
        {
          this.Unlock();
        }
      }
      set
      {
        this.Lock();
        try
        {
          this._Mode = value;
        }
        finally
        {
          this.Unlock();
        }
      }
    }

    public int StripeCount
    {
      get
      {
        this.Lock();
        try
        {
          return this._StripeCount;
        }
        finally
        {
          this.Unlock();
        }
      }
      set
      {
        this.Lock();
        try
        {
          this._StripeCount = value;
        }
        finally
        {
          this.Unlock();
        }
      }
    }

    internal unsafe AviStripesTransitionMode _Mode
    {
      get
      {
        // Native code 1 means HorizontalIn and any other code reads as HorizontalOut. This is the
        // reverse of the enum's own numbers, where HorizontalIn is 0 and HorizontalOut is 1.
        return Module1.StripesTransition_GetMode(
          (ImagingFramework.StripesTransition*) this.m_pInternalTransition) == 1 ? AviStripesTransitionMode.HorizontalIn : AviStripesTransitionMode.HorizontalOut;
      }
      set
      {
        // Rejects numbers that name no enum member before anything reaches native code. After
        // that, HorizontalIn is sent as 1 and HorizontalOut as 0.
        Validator.ValidateEnum("mode", typeof (AviStripesTransitionMode), value);
        unsafe
        {
          Module1.StripesTransition_SetMode(
            (ImagingFramework.StripesTransition*) this.m_pInternalTransition,
            value == AviStripesTransitionMode.HorizontalIn ? 1 : 0);
        }
      }
    }

    internal unsafe int _StripeCount
    {
      get
      {
        unsafe
        {
          // The native count is unsigned and is cast back to int here.
          return (int) Module1.StripesTransition_GetStripeCount(
            (ImagingFramework.StripesTransition*) this.m_pInternalTransition);
        }
      }
      set
      {
        // Zero and negative counts are refused before the unsigned cast, which would otherwise
        // turn -1 into 4294967295.
        if (value <= 0)
          throw new ArgumentNullException("stripeCount");
        unsafe
        {
          Module1.StripesTransition_SetStripeCount(
            (ImagingFramework.StripesTransition*) this.m_pInternalTransition,
            (uint) value);
        }
      }
    }
  }
}
