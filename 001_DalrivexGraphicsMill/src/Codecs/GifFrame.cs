namespace Dalrivex.GraphicsMill.Codecs
{
	/// <summary>
	/// What is done with a GIF frame before the next one is drawn.
	/// </summary>
	public enum DisposalMethod
	{
		NotSpecified = 0,
		DoNotDispose = 1,
		RestoreToBackground = 2,
		RestoreToPrevious = 3,
	}

	/// <summary>
	/// A frame of a GIF file: its place on the logical screen, delay (hundredths of a second),
	/// disposal and palette.
	/// </summary>
	public class GifFrame : Frame
	{
		private int m_intLeft;
		private int m_intTop;
		private int m_intDelay;
		private DisposalMethod m_enuDisposalMethod;
		private bool m_bInterlaced;
		private bool m_bLocalPaletteEnabled;
		private int m_intColorKeyIndex = -1;
		private int m_intBitsPerPixel = 8;

		public GifFrame()
		{
		}

		internal GifFrame(FormatReader reader, int index) : base(reader, index)
		{
		}

		public string Name
		{
			get
			{
				return "Frame " + (_Index + 1);
			}
		}

		public int Left
		{
			get
			{
				return m_intLeft;
			}
			set
			{
				m_intLeft = value;
			}
		}

		public int Top
		{
			get
			{
				return m_intTop;
			}
			set
			{
				m_intTop = value;
			}
		}

		public int Delay
		{
			get
			{
				return m_intDelay;
			}
			set
			{
				m_intDelay = value;
			}
		}

		public DisposalMethod DisposalMethod
		{
			get
			{
				return m_enuDisposalMethod;
			}
			set
			{
				m_enuDisposalMethod = value;
			}
		}

		public bool Interlaced
		{
			get
			{
				return m_bInterlaced;
			}
		}

		public bool LocalPaletteEnabled
		{
			get
			{
				return m_bLocalPaletteEnabled;
			}
		}

		/// <summary>
		/// The palette index that is transparent, or -1.
		/// </summary>
		public int ColorKeyIndex
		{
			get
			{
				return m_intColorKeyIndex;
			}
		}

		public int BitsPerPixel
		{
			get
			{
				return m_intBitsPerPixel;
			}
		}

		internal void _SetGifParameters(int left, int top, int delay, DisposalMethod disposalMethod, bool interlaced, bool localPalette, int colorKeyIndex, int bitsPerPixel)
		{
			m_intLeft = left;
			m_intTop = top;
			m_intDelay = delay;
			m_enuDisposalMethod = disposalMethod;
			m_bInterlaced = interlaced;
			m_bLocalPaletteEnabled = localPalette;
			m_intColorKeyIndex = colorKeyIndex;
			m_intBitsPerPixel = bitsPerPixel;
		}
	}
}
