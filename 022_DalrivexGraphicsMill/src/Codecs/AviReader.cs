/*
 * Reads AVI files for the format-reader framework. Each public property takes the reader's lock
 * and delegates to an underscore twin that checks the file is open, so that check runs under the
 * lock. OnOpen reads frame count, width and height at once and clears the flags for frame rate,
 * compressor handler, quality and audio manager. Those values are then loaded on first read and
 * cached. Frames are created on demand as AviFrame objects, and disposing releases an audio
 * manager if one was loaded.
 */
using System.Runtime.InteropServices;

namespace Dalrivex.GraphicsMill.Codecs
{
  public sealed partial class AviReader : FormatReader, ITimeReader
  {
    private FormatReaderProxy m_pProxy;
    private int m_intWidth;
    private int m_intHeight;
    /// <summary>
    /// Each ...Loaded flag pairs with the value after it; false means the value must be fetched on
    /// the next read.
    /// </summary>
    private bool m_bFramesPerSecondLoaded;
    private int m_intFramesPerSecond;
    private bool m_bCompressorHandlerLoaded;
    private int m_intCompressorHandler;
    private bool m_bQualityLoaded;
    private int m_intQuality;
    private bool m_bAudioManagerLoaded;
    private AviAudioManager m_pAudioManager;

    public sealed override int CodecPriority
    {
      get
      {
        return 1;
      }
    }

    /// <summary>
    /// Returns a fresh, unopened reader rather than a copy of this reader's state.
    /// </summary>
    public sealed override object Clone()
    {
      return new AviReader();
    }

    public int Width
    {
      get
      {
        this.Lock();
        try
        {
          return this._Width;
        }
        finally
        {
          this.Unlock();
        }
      }
    }

    public int Height
    {
      get
      {
        this.Lock();
        try
        {
          return this._Height;
        }
        finally
        {
          this.Unlock();
        }
      }
    }

    public sealed override int Duration
    {
      get
      {
        this.Lock();
        try
        {
          return this._Duration;
        }
        finally
        {
          this.Unlock();
        }
      }
    }

    public sealed override int FramesPerSecond
    {
      get
      {
        this.Lock();
        try
        {
          return this._FramesPerSecond;
        }
        finally
        {
          this.Unlock();
        }
      }
    }

    public int CompressorHandler
    {
      get
      {
        this.Lock();
        try
        {
          return this._CompressorHandler;
        }
        finally
        {
          this.Unlock();
        }
      }
    }

    public int Quality
    {
      get
      {
        this.Lock();
        try
        {
          return this._Quality;
        }
        finally
        {
          this.Unlock();
        }
      }
    }

    public sealed override int TimeToFrameIndex(int time)
    {
      this.Lock();
      try
      {
        return this._TimeToFrameIndex(time);
      }
      finally
      {
        this.Unlock();
      }
    }

    public sealed override int FrameIndexToTime(int frameIndex)
    {
      this.Lock();
      try
      {
        return this._FrameIndexToTime(frameIndex);
      }
      finally
      {
        this.Unlock();
      }
    }

    public AviAudioManager AudioManager
    {
      get
      {
        this.Lock();
        try
        {
          return this._AudioManager;
        }
        finally
        {
          this.Unlock();
        }
      }
    }

    internal int _Width
    {
      get
      {
        this.CheckOpened();
        return this.m_intWidth;
      }
    }

    internal int _Height
    {
      get
      {
        this.CheckOpened();
        return this.m_intHeight;
      }
    }

    internal int _Duration
    {
      get
      {
        this.CheckOpened();
        int framesPerSecond = this._FramesPerSecond;
        int duration = 0;
        // A zero frame rate gives a duration of 0 instead of dividing by zero. Otherwise integer
        // division truncates: 250 frames at 25 fps gives 250*100/25 = 1000, and 10 frames at 3 fps
        // gives 333.
        if (framesPerSecond != 0)
          duration = this.m_pProxy._FrameCount * 100 / framesPerSecond;
        return duration;
      }
    }

    internal int _FramesPerSecond
    {
      get
      {
        this.CheckOpened();
        if (!this.m_bFramesPerSecondLoaded)
          this.LoadFramesPerSecond();
        return this.m_intFramesPerSecond;
      }
      // Stores the value and marks it loaded so later reads skip LoadFramesPerSecond. The
      // compressor handler, quality and audio manager follow the same pattern.
      set
      {
        this.m_intFramesPerSecond = value;
        this.m_bFramesPerSecondLoaded = true;
      }
    }

    internal int _CompressorHandler
    {
      get
      {
        this.CheckOpened();
        if (!this.m_bCompressorHandlerLoaded)
          this.LoadCompressorHandler();
        return this.m_intCompressorHandler;
      }
      set
      {
        this.m_intCompressorHandler = value;
        this.m_bCompressorHandlerLoaded = true;
      }
    }

    internal int _Quality
    {
      get
      {
        this.CheckOpened();
        if (!this.m_bQualityLoaded)
          this.LoadQuality();
        return this.m_intQuality;
      }
      set
      {
        this.m_intQuality = value;
        this.m_bQualityLoaded = true;
      }
    }

    internal AviAudioManager _AudioManager
    {
      get
      {
        this.CheckOpened();
        if (!this.m_bAudioManagerLoaded)
          this.LoadAudioManager();
        return this.m_pAudioManager;
      }
      set
      {
        this.m_pAudioManager = value;
        this.m_bAudioManagerLoaded = true;
      }
    }

    protected internal sealed override void OnOpen()
    {
      base.OnOpen();
      // Width, height and frame count are read eagerly. The flags below are reset so values cached
      // from an earlier open aren't reused.
      this.LoadFrameCount();
      this.LoadWidth();
      this.LoadHeight();
      this.m_bFramesPerSecondLoaded = false;
      this.m_bCompressorHandlerLoaded = false;
      this.m_bQualityLoaded = false;
      this.m_bAudioManagerLoaded = false;
    }

    /// <summary>
    /// Each call builds a new AviFrame tied to this reader and the index.
    /// </summary>
    protected internal sealed override IFrame OnFrameLoad(int index)
    {
      return new AviFrame(this, index);
    }

    protected internal sealed override void Dispose([MarshalAs(UnmanagedType.U1)] bool disposing)
    {
      try
      {
        // The audio manager is disposed only on an explicit Dispose and only if it was loaded. The
        // finally makes base.Dispose run on every path, including the early returns.
        if (!disposing)
          return;
        AviAudioManager audioManager = this.m_pAudioManager;
        if (audioManager == null)
          return;
        audioManager.Dispose();
      }
      finally
      {
        base.Dispose(disposing);
      }
    }
  }
}
