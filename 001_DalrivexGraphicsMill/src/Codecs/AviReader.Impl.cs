using System.ComponentModel;
using System.Diagnostics;
using System.IO;

namespace Dalrivex.GraphicsMill.Codecs
{
	/// <summary>
	/// The half of AviReader that 022_DalrivexGraphicsMill/src/Codecs/AviReader.cs leaves out. The
	/// file's headers, frames and audio streams are read from its RIFF structure (AviFile); the
	/// frames, which Video for Windows decoded, are decoded by ffmpeg (Debian's ffmpeg package).
	/// </summary>
	[LicenseProvider(typeof(Dalrivex.GraphicsMill.Licensing.AviReaderLicenseProvider))]
	public sealed partial class AviReader
	{
		private AviFile m_pFile;
		private string m_strTemporaryFile;

		public AviReader()
		{
			m_pProxy = new FormatReaderProxy(this);
			_Info.MediaFormat = Codecs.MediaFormat.Avi;
		}

		public AviReader(string fileName) : this()
		{
			Open(fileName);
		}

		public AviReader(Stream stream) : this()
		{
			Open(stream);
		}

		/// <summary>
		/// Milliseconds to the frame shown at that time, and back (at FramesPerSecond, which
		/// Duration also counts in); a rate of 0 gives 0.
		/// </summary>
		internal int _TimeToFrameIndex(int time)
		{
			int framesPerSecond = this._FramesPerSecond;
			return framesPerSecond == 0 ? 0 : (int)((long)time * framesPerSecond / 1000);
		}

		internal int _FrameIndexToTime(int frameIndex)
		{
			int framesPerSecond = this._FramesPerSecond;
			return framesPerSecond == 0 ? 0 : (int)(frameIndex * 1000L / framesPerSecond);
		}

		internal override void _OpenReader(string fileName)
		{
			m_pFile = new AviFile(fileName);
		}

		/// <summary>
		/// ffmpeg reads files: the stream is copied to a temporary file, deleted on close.
		/// </summary>
		internal override void _OpenReader(Stream stream)
		{
			string fileName = Path.GetTempFileName();
			using (FileStream file = File.Create(fileName))
				stream.CopyTo(file);
			try
			{
				_OpenReader(fileName);
			}
			catch
			{
				File.Delete(fileName);
				throw;
			}
			m_strTemporaryFile = fileName;
		}

		internal override void _CloseReader()
		{
			m_pFile = null;
			if (m_strTemporaryFile != null)
				File.Delete(m_strTemporaryFile);
			m_strTemporaryFile = null;
		}

		internal override void _LoadFrameParameters(Frame frame)
		{
			frame._Initialize(m_intWidth, m_intHeight, PixelFormat.Format24bppRgb, 96f, 96f);
		}

		internal override void _LoadFrameBitmap(Frame frame, Bitmap bitmap, int thumbnailWidth, int thumbnailHeight)
		{
			Lock();
			try
			{
				CheckOpened();
				bitmap._GdiBitmap = _DecodeFrame("-i \"" + m_pFile.FileName + "\" -vf fps=" + m_pFile.Rate + "/" + m_pFile.Scale + ",tpad=stop_mode=clone:stop=-1,trim=start_frame=" + System.Math.Max(0, frame._Index - m_pFile.EmptyChunksFirst));
			}
			finally
			{
				Unlock();
			}
		}

		/// <summary>
		/// The first frame that ffmpeg gives of its input (the file, with a seek or a filter that
		/// drops the frames before), as a BMP image. An AVI's frames are counted from the first (the
		/// trim filter's start_frame), not sought by time: its B-frames come in decoding order and
		/// without times. The fps filter before gives each chunk a frame: ffmpeg skips an empty chunk
		/// (a dropped frame), which shows the frame before, as a player holds it. The fps filter
		/// starts at the first frame, which the empty chunks before show (the count starts after
		/// them), and stops after the last, which tpad repeats for the empty chunks after.
		/// </summary>
		internal static System.Drawing.Bitmap _DecodeFrame(string input)
		{
			ProcessStartInfo info = new ProcessStartInfo("ffmpeg", "-v error " + input + " -an -frames:v 1 -f image2pipe -c:v bmp -");
			info.UseShellExecute = false;
			info.RedirectStandardOutput = true;
			MemoryStream image = new MemoryStream();
			using (Process ffmpeg = Process.Start(info))
			{
				ffmpeg.StandardOutput.BaseStream.CopyTo(image);
				ffmpeg.WaitForExit();
			}
			if (image.Length == 0)
				throw new MediaCorruptedException();
			image.Position = 0;
			return Bitmap.LoadGdiBitmap(image);
		}

		private void LoadFrameCount()
		{
			m_pProxy._FrameCount = m_pFile.FrameCount;
		}

		private void LoadWidth()
		{
			m_intWidth = m_pFile.Width;
		}

		private void LoadHeight()
		{
			m_intHeight = m_pFile.Height;
		}

		/// <summary>
		/// Whole frames a second, rounded: 30000 in 1001 seconds gives 30.
		/// </summary>
		private void LoadFramesPerSecond()
		{
			this._FramesPerSecond = m_pFile.Scale == 0 ? 0 : (int)System.Math.Round((double)m_pFile.Rate / m_pFile.Scale);
		}

		/// <summary>
		/// The video stream's handler (its FourCC, first character in the low byte) and quality.
		/// </summary>
		private void LoadCompressorHandler()
		{
			this._CompressorHandler = m_pFile.CompressorHandler;
		}

		private void LoadQuality()
		{
			this._Quality = m_pFile.Quality;
		}

		private void LoadAudioManager()
		{
			this._AudioManager = new AviAudioManager(m_pFile.AudioTracks);
		}
	}
}
