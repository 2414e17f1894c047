/*
 * Holds the settings for drawing a bitmap and a text timer onto AVI frames, and lets native code
 * reach this object while frames are written. Each public property takes the object's lock and
 * forwards to an unlocked internal property, where enum values are checked; the constructor sets
 * defaults through those same internal setters. GetEvent must be called before native drawing
 * begins: it records the writer, stamps the current date and time, and returns a GC handle to this
 * object as a raw pointer. ReturnEvent frees that handle and clears the writer, and Dispose calls
 * ReturnEvent before base disposal. PrepareTimerString builds the timer text from the style, frame
 * index, time value and the stored timestamp.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Design;
using System.Globalization;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace Dalrivex.GraphicsMill.Codecs
{
  //***************************************************************************
  //
  // Member of Dalrivex.GraphicsMill.Codecs
  //
  //
  /// <summary>
  /// The <b>AviWatermark</b> enables saving a watermark in an AVI file.
  /// </summary>
  //
  //===========================================================================
  [
  Localizable(true),
  ]
  public sealed partial class AviWatermark : LockableObject
  {
    /// <summary>
    /// Backing delegates for DrawingWatermark and DrawnWatermark; null means no subscribers, and
    /// they change only through the synchronized add and remove accessors below.
    /// </summary>
    private AviDrawWatermarkEventHandler m_pDrawingWatermarkHandler;
    private AviDrawWatermarkEventHandler m_pDrawnWatermarkHandler;

    /// <summary>
    /// Bitmap settings: whether it is drawn, where, how it is combined with the frame, and the
    /// bitmap itself, which is null by default.
    /// </summary>
    private bool m_bBitmapVisible;
    private Point m_objBitmapOffset;
    private Dalrivex.GraphicsMill.Transforms.CombineMode m_enBitmapCombineMode;
    private Dalrivex.GraphicsMill.Bitmap m_pBitmap;
    /// <summary>
    /// Timer settings: visibility, font, brush, style and offset; the style selects the branch
    /// taken in PrepareTimerString.
    /// </summary>
    private bool m_bTimerVisible;
    private Dalrivex.GraphicsMill.Drawing.Font m_pTimerFont;
    private Dalrivex.GraphicsMill.Drawing.SolidBrush m_pTimerBrush;
    private AviTimerStyle m_enTimerStyle;
    private Point m_objTimerOffset;
    /// <summary>
    /// Holds the default (unallocated) GCHandle until GetEvent allocates one; comparing with a new
    /// GCHandle is how the code tells whether a handle exists.
    /// </summary>
    private GCHandle m_objPinnedHandle;
    /// <summary>
    /// Set by GetEvent and set back to null by ReturnEvent, so it is non-null only between those
    /// two calls.
    /// </summary>
    private AviWriter m_pAviWriter;
    /// <summary>
    /// Taken from DateTime.Now on each GetEvent call, so the CurrentDateTime timer shows that one
    /// moment on every frame, not the time each frame is written.
    /// </summary>
    private DateTime m_objWatermarkDateTime;
    /// <summary>
    /// Format string and provider passed to DateTime.ToString for the CurrentDateTime style; a null
    /// provider means the current culture's formatting.
    /// </summary>
    private String m_pTimerFormat;
    private IFormatProvider m_pTimerFormatProvider;
    /// <summary>
    /// Text appended after and prepended before the timer; null leaves that side of the text
    /// unchanged.
    /// </summary>
    private String m_pTimerSuffix;
    private String m_pTimerPrefix;

    #region Constructor

    /// <summary>
    /// Internal, so watermarks are only created inside the library. Going through the internal
    /// setters means the enum checks for the combine mode and timer style also run on these
    /// defaults.
    /// </summary>
    internal unsafe AviWatermark()
    {
      try
      {
        m_pDrawingWatermarkHandler = null;

        m_pDrawnWatermarkHandler = null;

        _BitmapVisible = false;

        _BitmapOffset = new Point (0, 0);

        _BitmapCombineMode = Dalrivex.GraphicsMill.Transforms.CombineMode.Alpha;

        _Bitmap = null;

        _TimerVisible = false;

        // Each watermark gets its own new font and white brush, so the timer has something to draw
        // with before a caller sets either.
        this._TimerFont = new Dalrivex.GraphicsMill.Drawing.Font("Arial", 12);

        this._TimerBrush = new Dalrivex.GraphicsMill.Drawing.SolidBrush(Dalrivex.GraphicsMill.RgbColor.White);

        _TimerStyle = Dalrivex.GraphicsMill.Codecs.AviTimerStyle.VideoTimeAndFrame;

        _TimerOffset = new Point (0, 0);       

        // "g" is the general short date and short time pattern for DateTime formatting; it matters
        // only in the CurrentDateTime style.
        _TimerFormat = "g";

        _TimerFormatProvider = null;
      }
      catch
      {
        // If any default fails, what was already set up is disposed and the original exception is
        // rethrown unchanged.
        this.Dispose();

        throw;
      }
    }
    #endregion

    #region	Properties

    //***********************************************************************
    //
    // Member of Dalrivex.GraphicsMill.Codecs.AviWatermark
    //
    //
    /// <summary>
    /// Gets or sets whether to draw a bitmap.
    /// </summary>
    //
    //=======================================================================
    [
    Localizable(true),
    DefaultValue(false)
    ]
    public unsafe bool BitmapVisible
    {
      // The U1 attributes marshal this bool as a single byte when it crosses to unmanaged code.
      [return: MarshalAs(UnmanagedType.U1)]
      get
      {
        bool result;
        
        // Every public accessor here follows this pattern: take the lock, use the internal
        // property, and release the lock in finally so an exception from an internal setter never
        // leaves the object locked.
        this.Lock();

        try
        {
          result = _BitmapVisible;
        }
        finally
        {
          this.Unlock();
        }

        return result;
      }
      [param : MarshalAs(UnmanagedType.U1)]
      set
      {
        this.Lock();

        try
        {
          _BitmapVisible = value;
        }
        finally
        {
          this.Unlock();
        }
      }
    }

    //***********************************************************************
    //
    // Member of Dalrivex.GraphicsMill.Codecs.AviWatermark
    //
    //
    /// <summary>
    /// Gets or sets an offset to draw a bitmap.
    /// </summary>
    //
    //=======================================================================
    [
    Localizable(true),
    ]
    public unsafe Point BitmapOffset
    {
      // Point is a value type, so callers get a copy; changing its X or Y does not move the bitmap
      // until the property is assigned again.
      get
      {
        Point result = new Point();
        
        this.Lock();

        try
        {
          result = _BitmapOffset;
        }
        finally
        {
          this.Unlock();
        }

        return result;
      }
      set
      {
        this.Lock();

        try
        {
          _BitmapOffset = value;
        }
        finally
        {
          this.Unlock();
        }
      }
    }

    //***********************************************************************
    //
    // Member of Dalrivex.GraphicsMill.Codecs.AviWatermark
    //
    //
    /// <summary>
    /// Gets or sets the combining mode for combining bitmap with the background bitmap.
    /// </summary>
    //
    //=======================================================================
    [
    Localizable(true),
    DefaultValue(Dalrivex.GraphicsMill.Transforms.CombineMode.Alpha)
    ]
    public Dalrivex.GraphicsMill.Transforms.CombineMode BitmapCombineMode
    {
      get
      {
        Dalrivex.GraphicsMill.Transforms.CombineMode res;

        this.Lock();

        try
        {
          res = _BitmapCombineMode;
        }
        finally
        {
          this.Unlock();
        }

        return res;
      }
      // Values outside the CombineMode enum are rejected by the internal setter while the lock is
      // held, and the old value stays.
      set
      {
        this.Lock();

        try
        {
          _BitmapCombineMode = value;
        }
        finally
        {
          this.Unlock();
        }
      }
    }

    //***********************************************************************
    //
    // Member of Dalrivex.GraphicsMill.Codecs.AviWatermark
    //
    //
    /// <summary>
    /// Gets or sets the <see cref="Dalrivex.GraphicsMill.Bitmap"/> to draw.
    /// </summary>
    //
    //=======================================================================
    [
    Localizable(true)
    ]
    public Dalrivex.GraphicsMill.Bitmap Bitmap
    {
      get
      {
        Dalrivex.GraphicsMill.Bitmap res = null;
        
        this.Lock();

        try
        {
          res = _Bitmap;
        }
        finally
        {
          this.Unlock();
        }

        return res;
      }
      // The reference is stored as given; null is accepted and there is no check on the bitmap's
      // size or format here.
      set
      {
        this.Lock();

        try
        {
          _Bitmap = value;
        }
        finally
        {
          this.Unlock();
        }
      }
    }

    //***********************************************************************
    //
    // Member of Dalrivex.GraphicsMill.Codecs.AviWatermark
    //
    //
    /// <summary>
    /// Gets or sets whether to draw a timer.
    /// </summary>
    //
    //=======================================================================
    [
    Localizable(true),
    DefaultValue(false)
    ]
    public unsafe bool TimerVisible
    {
      [return: MarshalAs(UnmanagedType.U1)]
      get
      {
        bool result;
        
        this.Lock();

        try
        {
          result = _TimerVisible;
        }
        finally
        {
          this.Unlock();
        }

        return result;
      }
      [param : MarshalAs(UnmanagedType.U1)]
      set
      {
        this.Lock();

        try
        {
          _TimerVisible = value;
        }
        finally
        {
          this.Unlock();
        }
      }
    }

    //***********************************************************************
    //
    // Member of Dalrivex.GraphicsMill.Codecs.AviWatermark
    //
    //
    /// <summary>
    /// Gets or sets the <see cref="Dalrivex.GraphicsMill.Drawing.Font"/> used to draw the timer.
    /// </summary>
    //
    //=======================================================================
    [
    Localizable(true)
    ]
    public Dalrivex.GraphicsMill.Drawing.Font TimerFont
    {
      get
      {
        Dalrivex.GraphicsMill.Drawing.Font font = null;
        
        this.Lock();

        try
        {
          font = _TimerFont;
        }
        finally
        {
          this.Unlock();
        }

        return font;
      }
      // Any font, including null, is accepted; nothing checks it before drawing.
      set
      {
        this.Lock();

        try
        {
          _TimerFont = value;
        }
        finally
        {
          this.Unlock();
        }
      }
    }

    //***********************************************************************
    //
    // Member of Dalrivex.GraphicsMill.Codecs.AviWatermark
    //
    //
    /// <summary>
    /// Gets or sets the <see cref="Dalrivex.GraphicsMill.Drawing.Brush"/> used to draw the timer.
    /// </summary>
    //
    //=======================================================================
    [
    Localizable(true)
    ]
    public Dalrivex.GraphicsMill.Drawing.SolidBrush TimerBrush
    {
      get
      {
        Dalrivex.GraphicsMill.Drawing.SolidBrush brush = null;

        this.Lock();

        try
        {
          brush = _TimerBrush;
        }
        finally
        {
          this.Unlock();
        }


        return brush;
      }
      set
      {
        this.Lock();

        try
        {
          _TimerBrush = value;
        }
        finally
        {
          this.Unlock();
        }
      }
    }

    //***********************************************************************
    //
    // Member of Dalrivex.GraphicsMill.Codecs.AviWatermark
    //
    //
    /// <summary>
    /// Gets or sets the <see cref="Dalrivex.GraphicsMill.Codecs.AviTimerStyle"/> for a timer.
    /// </summary>
    //
    //=======================================================================
    [
    Localizable(true),
    DefaultValue(Dalrivex.GraphicsMill.Codecs.AviTimerStyle.VideoTimeAndFrame)
    ]
    public Dalrivex.GraphicsMill.Codecs.AviTimerStyle TimerStyle
    {
      get
      {
        Dalrivex.GraphicsMill.Codecs.AviTimerStyle res;

        this.Lock();

        try
        {
          res = _TimerStyle;
        }
        finally
        {
          this.Unlock();
        }

        return res;
      }
      // Checked against AviTimerStyle in the internal setter; the stored style decides what
      // PrepareTimerString produces.
      set
      {
        this.Lock();

        try
        {
          _TimerStyle = value;
        }
        finally
        {
          this.Unlock();
        }
      }
    }

    //***********************************************************************
    //
    // Member of Dalrivex.GraphicsMill.Codecs.AviWatermark
    //
    //
    /// <summary>
    /// Gets or sets an offset to draw a timer.
    /// </summary>
    //
    //=======================================================================
    [
    Localizable(true)
    ]
    public Point TimerOffset
    {
      get
      {
        Point res = new Point();

        this.Lock();

        try
        {
          res = _TimerOffset;
        }
        finally
        {
          this.Unlock();
        }

        return res;
      }
      set
      {
        this.Lock();

        try
        {
          _TimerOffset = value;
        }
        finally
        {
          this.Unlock();
        }
      }
    }

    //***********************************************************************
    //
    // Member of Dalrivex.GraphicsMill.Codecs.AviWatermark
    //
    //
    /// <summary>
    /// Gets or sets the format string for time watermark.
    /// </summary>
    //
    //=======================================================================
    [
    Localizable(true),
    DefaultValue("g")
    ]
    public String TimerFormat
    {
      get
      {
        String res = null;

        this.Lock();

        try
        {
          res = _TimerFormat;
        }
        finally
        {
          this.Unlock();
        }

        return res;
      }
      // Not validated, so a pattern DateTime.ToString rejects only fails when the timer text is
      // built in the CurrentDateTime style.
      set
      {
        this.Lock();

        try
        {
          _TimerFormat = value;
        }
        finally
        {
          this.Unlock();
        }
      }
    }

    //***********************************************************************
    //
    // Member of Dalrivex.GraphicsMill.Codecs.AviWatermark
    //
    //
    /// <summary>
    /// Gets or sets the format provider for time watermark.
    /// </summary>
    //
    //=======================================================================
    [Localizable(true)]
    public IFormatProvider TimerFormatProvider
    {
      get
      {
        IFormatProvider res = null;

        this.Lock();

        try
        {
          res = _TimerFormatProvider;
        }
        finally
        {
          this.Unlock();
        }

        return res;
      }
      // Null is allowed and means current-culture formatting for the CurrentDateTime timer.
      set
      {
        this.Lock();

        try
        {
          _TimerFormatProvider = value;
        }
        finally
        {
          this.Unlock();
        }
      }
    }


    //***********************************************************************
    //
    // Member of Dalrivex.GraphicsMill.Codecs.AviWatermark
    //
    //
    /// <summary>
    /// Gets or sets the prefix string for time watermark.
    /// </summary>
    //
    //=======================================================================
    [
    Localizable(true)
    ]
    public String TimerPrefix
    {
      get
      {
        String res = null;

        this.Lock();

        try
        {
          res = _TimerPrefix;
        }
        finally
        {
          this.Unlock();
        }

        return res;
      }
      // Null means nothing is prepended to the timer text.
      set
      {
        this.Lock();

        try
        {
          _TimerPrefix = value;
        }
        finally
        {
          this.Unlock();
        }
      }
    }

    //***********************************************************************
    //
    // Member of Dalrivex.GraphicsMill.Codecs.AviWatermark
    //
    //
    /// <summary>
    /// Gets or sets the suffix string for time watermark.
    /// </summary>
    //
    //=======================================================================
    [Localizable(true)]
    public String TimerSuffix
    {
      get
      {
        String res = null;

        this.Lock();

        try
        {
          res = _TimerSuffix;
        }
        finally
        {
          this.Unlock();
        }

        return res;
      }
      set
      {
        this.Lock();

        try
        {
          _TimerSuffix = value;
        }
        finally
        {
          this.Unlock();
        }
      }
    }
    #endregion

    #region Internal properties

    //***********************************************************************
    //
    // Member of Dalrivex.GraphicsMill.Codecs.AviWatermark
    //
    //
    /// <exclude/>
    //
    //=======================================================================
    internal bool _BitmapVisible
    {
      [return: MarshalAs(UnmanagedType.U1)]
      get
      {
        return m_bBitmapVisible;
      }
      [param : MarshalAs(UnmanagedType.U1)]
      set
      {
        m_bBitmapVisible = value;
      }
    }

    //***********************************************************************
    //
    // Member of Dalrivex.GraphicsMill.Codecs.AviWatermark
    //
    //
    /// <exclude/>
    //
    //=======================================================================
    internal Point _BitmapOffset
    {
      get
      {
        return m_objBitmapOffset;
      }
      set
      {
        m_objBitmapOffset = value;
      }
    }

    //***********************************************************************
    //
    // Member of Dalrivex.GraphicsMill.Codecs.AviWatermark
    //
    //
    /// <exclude/>
    //
    //=======================================================================
    internal Dalrivex.GraphicsMill.Transforms.CombineMode _BitmapCombineMode
    {
      get
      {
        return m_enBitmapCombineMode;
      }
      set
      {
        // ValidateEnum gets the parameter name and enum type for its error; the field is written
        // only after the value passes.
        Validator.ValidateEnum("bitmapCombineMode", typeof(Dalrivex.GraphicsMill.Transforms.CombineMode), value);

        m_enBitmapCombineMode = value;
      }
    }

    //***********************************************************************
    //
    // Member of Dalrivex.GraphicsMill.Codecs.AviWatermark
    //
    //
    /// <exclude/>
    //
    //=======================================================================
    internal Dalrivex.GraphicsMill.Bitmap _Bitmap
    {
      get
      {
        return m_pBitmap;
      }
      set
      {
        m_pBitmap = value;
      }
    }

    //***********************************************************************
    //
    // Member of Dalrivex.GraphicsMill.Codecs.AviWatermark
    //
    //
    /// <exclude/>
    //
    //=======================================================================
    internal bool _TimerVisible
    {
      [return: MarshalAs(UnmanagedType.U1)]
      get
      {
        return m_bTimerVisible;
      }
      [param : MarshalAs(UnmanagedType.U1)]
      set
      {
        m_bTimerVisible = value;
      }
    }

    //***********************************************************************
    //
    // Member of Dalrivex.GraphicsMill.Codecs.AviWatermark
    //
    //
    /// <exclude/>
    //
    //=======================================================================
    internal Dalrivex.GraphicsMill.Drawing.Font _TimerFont
    {
      get
      {
        return m_pTimerFont;
      }
      set
      {
        m_pTimerFont = value;
      }
    }

    //***********************************************************************
    //
    // Member of Dalrivex.GraphicsMill.Codecs.AviWatermark
    //
    //
    /// <exclude/>
    //
    //=======================================================================
    internal Dalrivex.GraphicsMill.Drawing.SolidBrush _TimerBrush
    {
      get
      {
        return m_pTimerBrush;
      }
      set
      {
        m_pTimerBrush = value;
      }
    }

    //***********************************************************************
    //
    // Member of Dalrivex.GraphicsMill.Codecs.AviWatermark
    //
    //
    /// <exclude/>
    //
    //=======================================================================
    internal Dalrivex.GraphicsMill.Codecs.AviTimerStyle _TimerStyle
    {
      get
      {
        return m_enTimerStyle;
      }
      set
      {
        // Same check for the timer style; an undefined value never reaches the field.
        Validator.ValidateEnum("timerStyle", typeof(Dalrivex.GraphicsMill.Codecs.AviTimerStyle), value);

        m_enTimerStyle = value;
      }
    }

    //***********************************************************************
    //
    // Member of Dalrivex.GraphicsMill.Codecs.AviWatermark
    //
    //
    /// <exclude/>
    //
    //=======================================================================
    internal Point _TimerOffset
    {
      get
      {
        return m_objTimerOffset;
      }
      set
      {
        m_objTimerOffset = value;
      }
    }

    /// <summary>
    /// The four timer text properties store any string, null included, with no checks.
    /// </summary>
    internal String _TimerFormat
    {
      get
      {
        return m_pTimerFormat;
      }
      set
      {
        m_pTimerFormat = value;
      }
    }

    internal IFormatProvider _TimerFormatProvider
    {
      get
      {
        return m_pTimerFormatProvider;
      }
      set
      {
        m_pTimerFormatProvider = value;
      }
    }

    internal String _TimerPrefix
    {
      get
      {
        return m_pTimerPrefix;
      }
      set
      {
        m_pTimerPrefix = value;
      }
    }

    internal String _TimerSuffix
    {
      get
      {
        return m_pTimerSuffix;
      }
      set
      {
        m_pTimerSuffix = value;
      }
    }
    #endregion

    #region Members
    /// <summary>
    /// Prepares this watermark for a writing session and returns the pointer native code uses to
    /// find it. A null writer throws before any state changes. A repeated call while a handle
    /// exists keeps that handle but still replaces the writer and the timestamp.
    /// </summary>
    internal unsafe void* GetEvent(AviWriter writer)
    {
      if (writer == null)
      {
        throw new ArgumentNullException("writer");
      }

      // Allocating only when no handle exists keeps repeated calls to one handle.
      if (m_objPinnedHandle.Equals(new GCHandle()))
      {
        // A normal GC handle keeps this object reachable while native code holds the pointer;
        // GCHandle.FromIntPtr on that pointer gives back this object.
        m_objPinnedHandle = GCHandle.Alloc(this);
      }

      m_pAviWriter = writer; 

      m_objWatermarkDateTime = DateTime.Now; 

      // The conversion yields the handle value, not the object's address, so the object can still
      // be moved by the GC.
      return ((IntPtr)m_objPinnedHandle).ToPointer();
    }
    
    /// <summary>
    /// Undoes GetEvent. The check skips Free when no handle was allocated, because GCHandle.Free
    /// throws for an unallocated handle.
    /// </summary>
    internal void ReturnEvent()
    {
      if (!m_objPinnedHandle.Equals(new GCHandle()))
      {
        m_objPinnedHandle.Free();
      }

      m_pAviWriter = null;     
    }

    /// <summary>
    /// ReturnEvent runs inside try so base disposal in finally still happens if freeing the handle
    /// throws; it runs for both values of disposing, so the handle is released on either path.
    /// </summary>
    protected internal sealed override unsafe void Dispose(
      [MarshalAs(UnmanagedType.U1)]
      bool disposing) 
    {
      try
      {
        ReturnEvent(); 
      }
      finally
      {
        base.Dispose(disposing);
      }
    }

    /// <summary>
    /// Builds the timer text from the style, a frame index and a time value, then adds prefix and
    /// suffix. Example: VideoTimeAndFrame, time 250, frameIndex 7, prefix "T=" gives
    /// "T=00:00:02.7".
    /// </summary>
    private string PrepareTimerString(int frameIndex, int time)
    {
      string res = "";

      // A style not listed here leaves the text empty, so only the prefix and suffix are returned.
      switch (m_enTimerStyle)
      {
        case AviTimerStyle.VideoTime:
        case AviTimerStyle.VideoTimeAndFrame:
        {
          // Getting timespan
          TimeSpan span = TimeSpan.FromMilliseconds(time*10);
          // The time value is multiplied by 10 and read as milliseconds, and everything from the
          // first dot on is dropped: 250 becomes 2500 ms, "00:00:02.5000000", then "00:00:02".
          res = span.ToString().Split('.')[0];
          
          if (m_enTimerStyle == AviTimerStyle.VideoTimeAndFrame)
          {
            // The frame index goes after a dot, formatted with the current culture: frame 7 turns
            // "00:00:02" into "00:00:02.7".
            res = String.Format("{0}.{1}", res, Convert.ToString(frameIndex, CultureInfo.CurrentCulture));
          }
        }
        break;
        
        case AviTimerStyle.CurrentDateTime:
        {
          // Uses the timestamp stored by GetEvent with the format settings; frameIndex and time
          // are ignored in this style.
          res = m_objWatermarkDateTime.ToString(m_pTimerFormat, m_pTimerFormatProvider);
        }
        break;
      }
      
      // Prefix is added first, then suffix; with prefix "T=" and suffix " s", "00:00:02" becomes
      // "T=00:00:02 s".
      if (m_pTimerPrefix != null)
      {
        res = m_pTimerPrefix + res;
      }
      
      if (m_pTimerSuffix != null)
      {
        res = res + m_pTimerSuffix;
      }
      return res;
    }
    #endregion Members

    #region Events

    //***********************************************************************
    //
    // Member of "Dalrivex.GraphicsMill.Codecs.AviWatermark".
    //
    //
    /// <summary>
    /// Contains a set of functions to draw an watermark on the frame. This event is
    /// occured just before writing new frame to the file.
    /// </summary>
    /// <seealso cref="AviDrawWatermarkEventHandler"/>
    /// <seealso cref="AviWriter"/>
    //
    //=======================================================================
    [SRDescription("DescriptionWatermarkEventDrawingWatermark"), Category("Draw")]
    public event AviDrawWatermarkEventHandler DrawingWatermark
    {
      // Synchronized locks on this instance, so concurrent add and remove calls cannot lose each
      // other's update to the combined delegate.
      [MethodImpl(MethodImplOptions.Synchronized)]
      add
      {
        this.m_pDrawingWatermarkHandler = (AviDrawWatermarkEventHandler) Delegate.Combine(this.m_pDrawingWatermarkHandler, value);
      }
      [MethodImpl(MethodImplOptions.Synchronized)]
      remove
      {
        this.m_pDrawingWatermarkHandler = (AviDrawWatermarkEventHandler) Delegate.Remove(this.m_pDrawingWatermarkHandler, value);
      }
    }
    /// <summary>
    /// The delegate is copied to a local first, so a remove on another thread between the null
    /// check and the call cannot cause a null reference. Handlers run synchronously on the caller's
    /// thread, and an exception from one stops the later ones.
    /// </summary>
    [SpecialName]
    protected void raise_DrawingWatermark(Object sender, AviDrawWatermarkEventArgs e)
    {
      AviDrawWatermarkEventHandler handler = this.m_pDrawingWatermarkHandler;

      if(handler != null)
      {
        handler.Invoke(sender, e);
      }
    }

    //***********************************************************************
    //
    // Member of "Dalrivex.GraphicsMill.Codecs.AviWatermark".
    //
    //
    /// <summary>
    /// Contains a set of functions to draw an watermark on the frame. This event is
    /// occured just after writing new frame to the file.
    /// </summary>
    /// <seealso cref="AviDrawWatermarkEventHandler"/>
    /// <seealso cref="AviWriter"/>
    //
    //=======================================================================
    [SRDescription("DescriptionWatermarkEventDrawnWatermark"), Category("Draw")]
    public event AviDrawWatermarkEventHandler DrawnWatermark
    {
      // Same synchronized add and remove as DrawingWatermark, for the after-write event.
      [MethodImpl(MethodImplOptions.Synchronized)]
      add
      {
        this.m_pDrawnWatermarkHandler = (AviDrawWatermarkEventHandler) Delegate.Combine(this.m_pDrawnWatermarkHandler, value);
      }
      [MethodImpl(MethodImplOptions.Synchronized)]
      remove
      {
        this.m_pDrawnWatermarkHandler = (AviDrawWatermarkEventHandler) Delegate.Remove(this.m_pDrawnWatermarkHandler, value);
      }
    }
    [SpecialName]
    protected void raise_DrawnWatermark(Object sender, AviDrawWatermarkEventArgs e)
    {
      // Same local-copy pattern as raise_DrawingWatermark, for the after-write handlers.
      AviDrawWatermarkEventHandler handler = this.m_pDrawnWatermarkHandler;

      if(handler != null)
      {
        handler.Invoke(sender, e);
      }
    }
    #endregion Events
  }
}
