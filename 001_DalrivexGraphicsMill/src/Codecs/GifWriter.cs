using System.IO;
using ImageMagick;

namespace Dalrivex.GraphicsMill.Codecs
{
	/// <summary>
	/// Writes an animated GIF: every frame added keeps its offset, delay and disposal (GifFrame),
	/// on a logical screen of Width x Height. ImageMagick encodes the file when the writer closes;
	/// Optimized stores only what changes from frame to frame; the GlobalPalette's entry at
	/// BackgroundEntryIndex is the background colour.
	/// </summary>
	public sealed class GifWriter : FormatWriter
	{
		private Stream m_pStream;
		private MagickImageCollection m_pFrames;
		private bool m_bOptimized;
		private int m_intWidth;
		private int m_intHeight;
		private int m_intPlaybackCount = 1;
		private ColorPalette m_pGlobalPalette;
		private int m_intBackgroundEntryIndex;

		public GifWriter()
		{
			_Info.MediaFormat = Codecs.MediaFormat.Gif;
			_Info.Name = "GIF";
			_Info.Description = "GIF Files";
			_Info.FilterString = "*.gif";
		}

		public GifWriter(string fileName) : this()
		{
			Open(fileName);
		}

		public override int CodecPriority
		{
			get
			{
				return 1;
			}
		}

		public override object Clone()
		{
			return new GifWriter();
		}

		public override IFrame GetEmptyFrame()
		{
			return new GifFrame();
		}

		public bool Optimized
		{
			get
			{
				return m_bOptimized;
			}
			set
			{
				m_bOptimized = value;
			}
		}

		/// <summary>
		/// The logical screen; 0 takes the first frame's size.
		/// </summary>
		public int Width
		{
			get
			{
				return m_intWidth;
			}
			set
			{
				m_intWidth = value;
			}
		}

		public int Height
		{
			get
			{
				return m_intHeight;
			}
			set
			{
				m_intHeight = value;
			}
		}

		/// <summary>
		/// How many times the animation plays; 0 for ever.
		/// </summary>
		public int PlaybackCount
		{
			get
			{
				return m_intPlaybackCount;
			}
			set
			{
				m_intPlaybackCount = value;
			}
		}

		public ColorPalette GlobalPalette
		{
			get
			{
				return m_pGlobalPalette;
			}
			set
			{
				m_pGlobalPalette = value;
			}
		}

		public int BackgroundEntryIndex
		{
			get
			{
				return m_intBackgroundEntryIndex;
			}
			set
			{
				m_intBackgroundEntryIndex = value;
			}
		}

		internal override void _OpenWriter(Stream stream)
		{
			m_pStream = stream;
			m_pFrames = new MagickImageCollection();
		}

		internal override void _SaveFrame(Frame frame, Bitmap bitmap)
		{
			MagickImage image;
			using (MemoryStream encoded = new MemoryStream())
			{
				bitmap._GdiBitmap.Save(encoded, System.Drawing.Imaging.ImageFormat.Png);
				encoded.Position = 0;
				image = new MagickImage(encoded, MagickFormat.Png);
			}
			GifFrame gifFrame = frame as GifFrame;
			if (gifFrame != null)
			{
				image.AnimationDelay = (uint)gifFrame.Delay;
				image.GifDisposeMethod = (GifDisposeMethod)(int)gifFrame.DisposalMethod;
			}
			if (m_intWidth == 0)
				m_intWidth = bitmap.Width;
			if (m_intHeight == 0)
				m_intHeight = bitmap.Height;
			image.Page = new MagickGeometry(gifFrame == null ? 0 : gifFrame.Left, gifFrame == null ? 0 : gifFrame.Top, (uint)m_intWidth, (uint)m_intHeight);
			m_pFrames.Add(image);
		}

		internal override void _CloseWriter()
		{
			try
			{
				if (m_pFrames.Count == 0)
					return;
				if (m_pGlobalPalette != null && m_intBackgroundEntryIndex < m_pGlobalPalette.Count)
				{
					System.Drawing.Color background = m_pGlobalPalette[m_intBackgroundEntryIndex];
					foreach (IMagickImage<byte> image in m_pFrames)
						image.BackgroundColor = MagickColor.FromRgb(background.R, background.G, background.B);
				}
				if (m_bOptimized)
				{
					m_pFrames.Coalesce();
					m_pFrames.Optimize();
					m_pFrames.OptimizeTransparency();
				}
				m_pFrames[0].AnimationIterations = (uint)m_intPlaybackCount;
				m_pFrames.Write(m_pStream, MagickFormat.Gif);
			}
			finally
			{
				m_pFrames.Dispose();
				m_pFrames = null;
				m_pStream = null;
			}
		}
	}
}
