/*
 * Configures and drives the writing of frames to an AVI file on top of FormatWriter. Settings live
 * in fields behind locked public properties and unlocked internal properties; most internal
 * setters refuse negative values and any change once the proxy reports the writer opened. OnOpen
 * calls the save step for each setting in a fixed sequence, then connects the audio and watermark
 * managers, which OnClose disconnects. Around each added frame, OnBeforeAddFrame saves ResizeFrame
 * and BackgroundColor before the first frame and connects an AviFrame's transition, and
 * OnAfterAddFrame unhooks a custom transition again. Dispose also disposes the audio manager and
 * watermark.
 */
using System;
using System.ComponentModel;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using Dalrivex.GraphicsMill;

namespace Dalrivex.GraphicsMill.Codecs
{

  /// <summary>
  /// Saving an AVI file.
  /// </summary>
  public sealed partial class AviWriter : FormatWriter, ITimeWriter
  {
    #region Member variables
    /// <summary>
    /// Its _Opened flag decides which settings can still change, and its _WrittenFrameCount decides
    /// when ResizeFrame and BackgroundColor are saved.
    /// </summary>
    private FormatWriterProxy m_pProxy;

    /// <summary>
    /// Returned by Watermark and AudioManager; this writer disposes both in Dispose when disposing
    /// is true.
    /// </summary>
    private AviWatermark m_pWatermark;

    private AviAudioManager m_pAudioManager;

    private int m_intWidth;

    /// <summary>
    /// Frame height, read and written only through _Height.
    /// </summary>
    private int m_intHeigth;

    private int m_intQuality;

    private int m_intFramesPerSecond;

    private int m_intCompressorHandler;

    private bool m_bResizeFrame;

    /// <summary>
    /// Parent window handle for the compressor options dialog; it can only change before the writer
    /// is opened.
    /// </summary>
    private IntPtr m_objOptionDialogParent;    
    
    private bool m_bShowOptionDialog;

    private int m_intKeyFrameRate;

    private int m_intBytesPerSecond;
    
    /// <summary>
    /// Used for transition frames; the internal setter refuses null.
    /// </summary>
    private Dalrivex.GraphicsMill.Color m_pBackgroundColor;

    /// <summary>
    /// Written only through the write-only _ExternalException; there is no getter.
    /// </summary>
    private System.Exception m_pExternalException;
    #endregion

    #region Factory methods
    /// <summary>
    /// Builds a fresh writer with the parameterless constructor; none of this writer's property
    /// values are carried over.
    /// </summary>
    public override object Clone()
    {
       return new AviWriter();
    }

    /// <summary>
    /// AviFrame is the type the add-frame hooks look for; frames of any other IFrame type skip the
    /// transition steps.
    /// </summary>
    public override IFrame GetEmptyFrame()
    {
      return new AviFrame();
    }
    #endregion

    #region Methods

    //***********************************************************************
    //
    // Member of "Dalrivex.GraphicsMill.Codecs.AviWriter".
    //
    /// <summary>
    /// Converts a time value in milliseconds to the index of a frame that is corresponded to this time. 
    /// </summary>
    /// <param name="time">
    /// The time of frame in milliseconds.
    /// </param>
    /// <returns>
    /// The index of a corresponded frame.
    /// </returns>
    //
    //***********************************************************************
    public override int TimeToFrameIndex(int time)
    {
      // The lock is held for the whole conversion done by _TimeToFrameIndex and released in
      // finally even if that call throws.
      this.Lock();

      int res;

      try
      {
        res = _TimeToFrameIndex(time);
      }
      finally
      {
        this.Unlock();
      }

      return res;
    }

    //***********************************************************************
    //
    // Member of "Dalrivex.GraphicsMill.Codecs.AviWriter".
    //
    /// <summary>
    /// Converts an index of a frame into a time value in milliseconds that is corresponded to the index. 
    /// </summary>
    /// <param name="frameIndex">
    /// The index of a frame.
    /// </param>
    /// <returns>
    /// Time value of the frame with the specified index.
    /// </returns>
    //
    //***********************************************************************
    public override int FrameIndexToTime(int frameIndex)
    {
      // Same locked pattern as TimeToFrameIndex, with the work in _FrameIndexToTime.
      this.Lock();

      int res;

      try
      {
        res = _FrameIndexToTime(frameIndex);
      }
      finally
      {
        this.Unlock();
      }

      return res;
    }
    #endregion Methods

    #region	Properties

    //***********************************************************************
    //
    // Member of Dalrivex.GraphicsMill.Codecs.AviWriter
    //
    //
    /// <summary>
    /// Gets a <see cref="Dalrivex.GraphicsMill.Codecs.AviAudioManager"/>
    /// object for working with an audio stream.
    /// </summary>
    //
    //=======================================================================
    [
    Browsable(false),
    DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)
    ]
    public AviAudioManager AudioManager
    {
      // Read-only; callers work on the returned manager directly.
      get
      {
        AviAudioManager res = null;

        this.Lock();

        try
        {
          res = _AudioManager;
        }
        finally
        {
          this.Unlock();
        }

        return res;
      }
    }

    //***********************************************************************
    //
    // Member of Dalrivex.GraphicsMill.Codecs.AviWriter
    //
    //
    /// <summary>
    /// Gets or sets the width of a frame. 
    /// </summary>
    //
    //=======================================================================
    [
    Localizable(true),
    DefaultValue(0),
    ]
    public int Width
    {
      get
      {
        int res = 0;

        this.Lock();

        try
        {
          res = _Width;
        }
        finally
        {
          this.Unlock();
        }

        return res;
      }
      // Fails with ArgumentOutOfRangeException for a negative width and with the library exception
      // once the writer is open; the lock is released in both cases.
      set
      {
        this.Lock();

        try
        {
          _Width = value;
        }
        finally
        {
          this.Unlock();
        }
      }
    }

    //***********************************************************************
    //
    // Member of Dalrivex.GraphicsMill.Codecs.AviWriter
    //
    //
    /// <summary>
    /// Gets or sets the height of a frame. 
    /// </summary>
    //
    //=======================================================================
    [
    Localizable(true),
    DefaultValue(0),
    ]
    public int Height
    {
      get
      {
        int res = 0;

        this.Lock();

        try
        {
          res = _Height;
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
          _Height = value;
        }
        finally
        {
          this.Unlock();
        }
      }
    }

    //***********************************************************************
    //
    // Member of Dalrivex.GraphicsMill.Codecs.AviWriter
    //
    //
    /// <summary>
    /// Gets or sets the background color for transition frames.
    /// </summary>
    //
    //=======================================================================
    [
    Localizable(true),
    DefaultValue(null),
    ]
    public Dalrivex.GraphicsMill.Color BackgroundColor
    {
      get
      {
        Dalrivex.GraphicsMill.Color res = null;

        this.Lock();

        try
        {
          res = _BackgroundColor;
        }
        finally
        {
          this.Unlock();
        }

        return res;
      }
      // Unlike the size settings, this one is accepted after opening; only null is refused.
      set
      {
        this.Lock();

        try
        {
          _BackgroundColor = value;
        }
        finally
        {
          this.Unlock();
        }
      }
    }

    //***********************************************************************
    //
    // Member of Dalrivex.GraphicsMill.Codecs.AviWriter
    //
    //
    /// <summary>
    /// Gets or sets quality (%).
    /// </summary>
    //
    //=======================================================================
    [
    Localizable(true),
    DefaultValue(0),
    ]
    public int Quality
    {
      get
      {
        int res = 0;

        this.Lock();

        try
        {
          res = _Quality;
        }
        finally
        {
          this.Unlock();
        }

        return res;
      }
      // Only negative values are refused here; no upper bound on the percentage is checked in this
      // class.
      set
      {
        this.Lock();

        try
        {
          _Quality = value;
        }
        finally
        {
          this.Unlock();
        }
      }
    }

    //***********************************************************************
    //
    // Member of Dalrivex.GraphicsMill.Codecs.AviWriter
    //
    //
    /// <summary>.
    /// Gets or sets a streaming rate in frames per second.
    /// </summary>
    //
    //=======================================================================
    [
    Localizable(true),    
    DefaultValue(0),
    ]
    public override int FramesPerSecond
    {
      get
      {
        int res = 0;

        this.Lock();

        try
        {
          res = _FramesPerSecond;
        }
        finally
        {
          this.Unlock();
        }

        return res;
      }
      // Rejected when negative or when the writer is already open.
      set
      {
        this.Lock();

        try
        {
          _FramesPerSecond = value;
        }
        finally
        {
          this.Unlock();
        }
      }
    }

    //***********************************************************************
    //
    // Member of Dalrivex.GraphicsMill.Codecs.AviWriter
    //
    //
    /// <summary>
    /// Gets or sets a handle for compressor. The value of 0  means that the class will
    /// choose compressor. The default value is 0.
    /// </summary>
    //
    //=======================================================================
    [
    Localizable(true),
    DefaultValue(0),
    RefreshProperties(RefreshProperties.All)
    ]
    public int CompressorHandler
    {
      get
      {
        int res = 0;

        this.Lock();

        try
        {
          res = _CompressorHandler;
        }
        finally
        {
          this.Unlock();
        }

        return res;
      }
      // Only the open check applies; any integer, including a negative one, is stored.
      set
      {
        this.Lock();

        try
        {
          _CompressorHandler = value;
        }
        finally
        {
          this.Unlock();
        }
      }
    }

    //***********************************************************************
    //
    // Member of Dalrivex.GraphicsMill.Codecs.AviWriter
    //
    //
    /// <summary>
    /// Gets or sets whether to resize frame or add black bands to a resized frame.
    /// </summary>
    //
    //=======================================================================
    [
    Localizable(true),
    DefaultValue(false)
    ]
    public bool ResizeFrame
    {
      [return: MarshalAs(UnmanagedType.U1)]
      get
      {
        bool res;

        this.Lock();

        try
        {
          res = _ResizeFrame;
        }
        finally
        {
          this.Unlock();
        }

        return res;
      }
      // There is no open check; the value is saved when the first frame is added, so later changes
      // are not passed on by that step.
      [param : MarshalAs(UnmanagedType.U1)]
      set
      {
        this.Lock();

        try
        {
          _ResizeFrame = value;
        }
        finally
        {
          this.Unlock();
        }
      }
    }

    //***********************************************************************
    //
    // Member of Dalrivex.GraphicsMill.Codecs.AviWriter
    //
    //
    /// <summary>
    /// Gets or sets the handle of the parent window for the option dialog.
    /// </summary>
    //
    //=======================================================================
    [
    Localizable(true),
    DefaultValue(0),
    RefreshProperties(RefreshProperties.All)
    ]
    public IntPtr OptionsDialogParentHandle
    {
      get
      {
        IntPtr dp = new IntPtr();

        this.Lock();

        try
        {
          dp = _OptionsDialogParentHandle;
        }
        finally
        {
          this.Unlock();
        }

        return dp;
      }
      // Can only change before opening; OnOpen saves it together with the other dialog settings.
      set
      {
        this.Lock();

        try
        {
          _OptionsDialogParentHandle = value;
        }
        finally
        {
          this.Unlock();
        }
      }
    }

    //***********************************************************************
    //
    // Member of Dalrivex.GraphicsMill.Codecs.AviWriter
    //
    //
    /// <summary>
    /// Gets or sets whether to show option compressor dialog.
    /// </summary>
    //
    //=======================================================================
    [
    Localizable(true),
    DefaultValue(false)
    ]
    public bool ShowOptionDialog
    {
      [return: MarshalAs(UnmanagedType.U1)]
      get
      {
        bool res;

        this.Lock();

        try
        {
          res = _ShowOptionDialog;
        }
        finally
        {
          this.Unlock();
        }

        return res;
      }
      // Must be set before opening; OnOpen saves it right after the dialog parent handle.
      [param : MarshalAs(UnmanagedType.U1)]
      set
      {
        this.Lock();

        try
        {
          _ShowOptionDialog = value;
        }
        finally
        {
          this.Unlock();
        }
      }
    }

    //***********************************************************************
    //
    // Member of Dalrivex.GraphicsMill.Codecs.AviWriter
    //
    //
    /// <summary>
    /// Gets or sets the number of required frames after which a frame should be
    /// a key frame.
    /// </summary>
    //
    //=======================================================================
    [
    Localizable(true),
    DefaultValue(0),
    ]
    public int KeyFrameRate
    {
      get
      {
        int res = 0;

        this.Lock();

        try
        {
          res = _KeyFrameRate;
        }
        finally
        {
          this.Unlock();
        }

        return res;
      }
      // Zero is accepted; negatives and changes after opening are refused.
      set
      {
        this.Lock();

        try
        {
          _KeyFrameRate = value;
        }
        finally
        {
          this.Unlock();
        }
      }
    }  

    //***********************************************************************
    //
    // Member of Dalrivex.GraphicsMill.Codecs.AviWriter
    //
    //
    /// <summary>
    /// Gets or sets max bytes per second.
    /// </summary>
    //
    //=======================================================================
    [
    Localizable(true),
    DefaultValue(0),
    ]
    public int BytesPerSecond
    {
      get
      {
        int res = 0;

        this.Lock();

        try
        {
          res = _BytesPerSecond;
        }
        finally
        {
          this.Unlock();
        }

        return res;
      }
      // Zero is accepted; negatives and changes after opening are refused.
      set
      {
        this.Lock();

        try
        {
          _BytesPerSecond = value;
        }
        finally
        {
          this.Unlock();
        }
      }
    }

    #region Optional frame properties

    //***********************************************************************
    //
    // Member of Dalrivex.GraphicsMill.Codecs.AviWriter
    //
    //
    /// <summary>
    /// Gets object for working with a watermark.
    /// </summary>
    //
    //=======================================================================
    [
    Browsable(false),
    DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)
    ]
    public AviWatermark Watermark
    {
      // Returns this writer's own watermark; its settings are changed on that object, since there
      // is no setter here.
      get
      {
        AviWatermark res = null;

        this.Lock();

        try
        {
          res = _Watermark;
        }
        finally
        {
          this.Unlock();
        }

        return res;
      }
    }
    #endregion

    #endregion Properties

    #region Internal properties

    //***********************************************************************
    //
    // Member of Dalrivex.GraphicsMill.Codecs.AviWriter
    //
    //
    /// <exclude/>
    //
    //=======================================================================
    internal AviAudioManager _AudioManager
    {
      get
      {
        return m_pAudioManager;
      }
    }

    //***********************************************************************
    //
    // Member of Dalrivex.GraphicsMill.Codecs.AviWriter
    //
    //
    /// <exclude/>
    //
    //=======================================================================
    internal int _Width
    {
      get
      {
        return m_intWidth;
      }
      set
      {
        // Zero passes; only negative values are refused.
        if(value < 0)
        {
          throw new ArgumentOutOfRangeException("width");
        }

        // The range test comes first, so a negative value on an opened writer reports the range
        // error rather than the open error.
        if(m_pProxy._Opened == true)
        {
          throw new Dalrivex.GraphicsMill.Exception("The writer has already been opened. You can change this property only before open the writer.");
        }

        m_intWidth = value;
      }
    }

    //***********************************************************************
    //
    // Member of Dalrivex.GraphicsMill.Codecs.AviWriter
    //
    //
    /// <exclude/>
    //
    //=======================================================================
    internal int _Height
    {
      get
      {
        return m_intHeigth;
      }
      set
      {
        if(value < 0)
        {
          throw new ArgumentOutOfRangeException("height");
        }

        if(m_pProxy._Opened == true)
        {
          throw new Dalrivex.GraphicsMill.Exception("The writer has already been opened. You can change this property only before open the writer.");
        }

        m_intHeigth = value;
      }
    }

    //***********************************************************************
    //
    // Member of Dalrivex.GraphicsMill.Codecs.AviWriter
    //
    //
    /// <exclude/>
    //
    //=======================================================================
    internal Dalrivex.GraphicsMill.Color _BackgroundColor
    {
      get
      {
        return m_pBackgroundColor;
      }
      set
      {
        // Null is refused, but there is no open check: the color can still change until the first
        // frame is added.
        if(value == null)
        {
          throw new ArgumentNullException("backgroundColor");
        }

        m_pBackgroundColor = value;
      }
    }

    //***********************************************************************
    //
    // Member of Dalrivex.GraphicsMill.Codecs.AviWriter
    //
    //
    /// <exclude/>
    //
    //=======================================================================
    internal int _Quality
    {
      get
      {
        return m_intQuality;
      }
      set
      {
        if(value < 0)
        {
          throw new ArgumentOutOfRangeException("quality");
        }

        if(m_pProxy._Opened == true)
        {
          throw new Dalrivex.GraphicsMill.Exception("The writer has already been opened. You can change this property only before open the writer.");
        }

        m_intQuality = value;
      }
    }

    //***********************************************************************
    //
    // Member of Dalrivex.GraphicsMill.Codecs.AviWriter
    //
    //
    /// <exclude/>
    //
    //=======================================================================
    internal int _FramesPerSecond
    {
      get
      {
        return m_intFramesPerSecond;
      }
      set
      {
        if(value < 0)
        {
          throw new ArgumentOutOfRangeException("framesPerSecond");
        }

        if(m_pProxy._Opened == true)
        {
          throw new Dalrivex.GraphicsMill.Exception("The writer has already been opened. You can change this property only before open the writer.");
        }

        m_intFramesPerSecond = value;
      }
    }

    //***********************************************************************
    //
    // Member of Dalrivex.GraphicsMill.Codecs.AviWriter
    //
    //
    /// <exclude/>
    //
    //=======================================================================
    internal int _CompressorHandler
    {
      get
      {
        return m_intCompressorHandler;
      }
      set
      {
        // No range check: any integer, including a negative one, is stored if the writer is not
        // open.
        if(m_pProxy._Opened == true)
        {
          throw new Dalrivex.GraphicsMill.Exception("The writer has already been opened. You can change this property only before open the writer.");
        }

        m_intCompressorHandler = value;
      }
    }

    //***********************************************************************
    //
    // Member of Dalrivex.GraphicsMill.Codecs.AviWriter
    //
    //
    /// <exclude/>
    //
    //=======================================================================
    internal bool _ResizeFrame
    {
      [return: MarshalAs(UnmanagedType.U1)]
      get
      {
        return m_bResizeFrame;
      }
      [param : MarshalAs(UnmanagedType.U1)]
      set
      {
        // Plain store with no checks; whether it takes effect depends on when SaveResizeFrame
        // runs.
        m_bResizeFrame = value;
      }
    }

    //***********************************************************************
    //
    // Member of Dalrivex.GraphicsMill.Codecs.AviWriter
    //
    //
    /// <exclude/>
    //
    //=======================================================================
    internal IntPtr _OptionsDialogParentHandle
    {
      get
      {
        return m_objOptionDialogParent;
      }
      set
      {
        if(m_pProxy._Opened == true)
        {
          throw new Dalrivex.GraphicsMill.Exception("The writer has already been opened. You can change this property only before open the writer.");
        }

        m_objOptionDialogParent = value;
      }
    }

    //***********************************************************************
    //
    // Member of Dalrivex.GraphicsMill.Codecs.AviWriter
    //
    //
    /// <exclude/>
    //
    //=======================================================================
    internal bool _ShowOptionDialog
    {
      [return: MarshalAs(UnmanagedType.U1)]
      get
      {
        return m_bShowOptionDialog;
      }
      [param : MarshalAs(UnmanagedType.U1)]
      set
      {
        if(m_pProxy._Opened == true)
        {
          throw new Dalrivex.GraphicsMill.Exception("The writer has already been opened. You can change this property only before open the writer.");
        }

        m_bShowOptionDialog = value;
      }
    }

    //***********************************************************************
    //
    // Member of Dalrivex.GraphicsMill.Codecs.AviWriter
    //
    //
    /// <exclude/>
    //
    //=======================================================================
    internal int _KeyFrameRate
    {
      get
      {
        return m_intKeyFrameRate;
      }
      set
      {
        // Zero passes; only negatives throw.
        if(value < 0)
        {
          throw new ArgumentOutOfRangeException("keyFrameRate");
        }

        if(m_pProxy._Opened == true)
        {
          throw new Dalrivex.GraphicsMill.Exception("The writer has already been opened. You can change this property only before open the writer.");
        }

        m_intKeyFrameRate = value;
      }
    }

    //***********************************************************************
    //
    // Member of Dalrivex.GraphicsMill.Codecs.AviWriter
    //
    //
    /// <exclude/>
    //
    //=======================================================================
    internal int _BytesPerSecond
    {
      get
      {
        return m_intBytesPerSecond;
      }
      set
      {
        // Zero passes; only negatives throw.
        if(value < 0)
        {
          throw new ArgumentOutOfRangeException("bytesPerSecond");
        }

        if(m_pProxy._Opened == true)
        {
          throw new Dalrivex.GraphicsMill.Exception("The writer has already been opened. You can change this property only before open the writer.");
        }

        m_intBytesPerSecond = value;
      }
    }

    #region Optional frame properties

    //***********************************************************************
    //
    // Member of Dalrivex.GraphicsMill.Codecs.AviWriter
    //
    //
    /// <exclude/>
    //
    //=======================================================================
    internal AviWatermark _Watermark
    {
      get
      {
        return m_pWatermark;
      }
    }
    #endregion

    #endregion

    #region Internal members

    internal System.Exception _ExternalException
    {
      set
      {
        // Write-only; nothing in this class reads the stored exception back.
        m_pExternalException = value;
      }
    }
    #endregion

    #region Protected members
    /// <summary>
    /// Base disposal runs first; then, only on an explicit dispose, the audio manager and watermark
    /// are disposed, and the watermark's Dispose frees its GC handle through ReturnEvent. When
    /// disposing is false neither is touched, and if base.Dispose throws they are skipped.
    /// </summary>
    protected internal sealed override unsafe void Dispose(
      [MarshalAs(UnmanagedType.U1)]
      bool disposing) 
    {
      base.Dispose(disposing);

      if(disposing == true)
      {
        if(m_pAudioManager != null)
        {
          m_pAudioManager.Dispose();
        }

        if(m_pWatermark != null)
        {
          m_pWatermark.Dispose();
        }
      }
    }

    /// <summary>
    /// Every setting saved here is refused by its setter once the writer is open, so these values
    /// match the properties for the rest of the session.
    /// </summary>
    protected internal sealed override void OnOpen()
    {
      SaveWidth();

      SaveHeight();

      SaveQuality();

      SaveFramesPerSecond();

      SaveCompressorHandler();      

      SaveOptionDialogParent();
      
      SaveShowOptionDialog();

      SaveKeyFrameRate();     
      
      SaveBytesPerSecond();

      // The managers are connected only after all settings have been saved.
      ConnectAudioManager();

      ConnectWatermarkManager();
    }

    /// <summary>
    /// Disconnects the two managers in the same order OnOpen connected them.
    /// </summary>
    protected internal sealed override void OnClose()
    {
      DisconnectAudioManager();
      DisconnectWatermarkManager();
    }

    /// <summary>
    /// Adds nothing to the base handling; no AVI-specific encoder options are read or written here.
    /// </summary>
    protected internal sealed override void OnImportEncoderOptions(
      IEncoderOptions options)
    {
      base.OnImportEncoderOptions(options);
    }

    protected internal sealed override void OnExportEncoderOptions(
      IEncoderOptions options)
    {
      base.OnExportEncoderOptions(options);
    }

    protected internal sealed override void OnBeforeAddFrame(
      IFrame frame)
    {
      // The base step runs before any AVI-specific work.
      base.OnBeforeAddFrame(frame);

      //--- Saving options

      if(m_pProxy._WrittenFrameCount == 0)
      {
        // Runs only while no frame has been written, so ResizeFrame and BackgroundColor are saved
        // once per file from their values at the first frame.
        SaveResizeFrame();

        SaveBackgroundColor();
      }

      // Frames that are not AviFrame skip transition handling.
      AviFrame aviFrame = frame as AviFrame;

      if(aviFrame != null)
      {
        // The transition is connected before the intermediate frame count is saved.
        FrameConnectTransition(aviFrame);

        FrameSaveIntermediateFrameCount(aviFrame);
      }
    }

    protected internal sealed override void OnAfterAddFrame(
      IFrame frame)
    {
      // Unhooks the transition before the base step, the reverse of OnBeforeAddFrame's order.
      AviFrame aviFrame = frame as AviFrame;
      if(aviFrame != null)
      {
        FrameDisconnectTransition(aviFrame);
      }
      
      base.OnAfterAddFrame(frame);
    }
    #endregion

    #region Private members
    /// <summary>
    /// Static and ignores a null frame. Only AviCustomTransition instances are unhooked; any other
    /// transition is left as it is. ReturnEvent releases the transition's managed side first, then
    /// AviFrame_ImportTransition is called on its native transition with 0.
    /// </summary>
    private static unsafe void FrameDisconnectTransition(AviFrame frame)
    {
      if(frame != null)
      {
        AviCustomTransition customTransition = frame._Transition as AviCustomTransition;
        
        if(customTransition != null)
        {
          customTransition.ReturnEvent();

          Module1.AviFrame_ImportTransition((ImagingFramework.CallbackTransition*)customTransition._InternalTransition, 0);
        }
      }
    }
    #endregion
  }
}
