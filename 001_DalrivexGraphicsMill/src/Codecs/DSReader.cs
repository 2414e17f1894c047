using System.Diagnostics;
using System.Runtime.InteropServices;

namespace Dalrivex.GraphicsMill.Codecs
{
	/// <summary>
	/// Reads any media file that ffmpeg plays, as DirectShow played it (Media Processor add-on):
	/// forward only, one frame after another from ffmpeg's decoded stream. LoadFrame gives the
	/// frame that MoveNext has moved to.
	/// </summary>
	public sealed class DSReader : MediaProcessorReader, IFrameEnumerator
	{
		private Process m_pDecoder;
		private byte[] m_abtFrame;

		public DSReader() : base(null)
		{
		}

		public DSReader(string fileName) : this()
		{
			Open(fileName);
		}

		public override object Clone()
		{
			return new DSReader();
		}

		public override bool IsFrameSeekable
		{
			get
			{
				return false;
			}
		}

		/// <summary>
		/// Starts decoding again from the first frame.
		/// </summary>
		public void Reset()
		{
			Lock();
			try
			{
				CheckOpened();
				StopDecoder();
				ProcessStartInfo info = new ProcessStartInfo("ffmpeg", "-v error -i \"" + m_strFileName + "\" -an -fps_mode passthrough -f rawvideo -pix_fmt bgr24 -");
				info.UseShellExecute = false;
				info.RedirectStandardOutput = true;
				m_pDecoder = Process.Start(info);
			}
			finally
			{
				Unlock();
			}
		}

		/// <summary>
		/// Decodes the next frame; false after the last.
		/// </summary>
		public bool MoveNext()
		{
			Lock();
			try
			{
				if (m_pDecoder == null)
					Reset();
				byte[] frame = new byte[m_intWidth * m_intHeight * 3];
				for (int read = 0, count; read < frame.Length; read += count)
				{
					count = m_pDecoder.StandardOutput.BaseStream.Read(frame, read, frame.Length - read);
					if (count == 0)
					{
						m_abtFrame = null;
						return false;
					}
				}
				m_abtFrame = frame;
				return true;
			}
			finally
			{
				Unlock();
			}
		}

		internal override void _CloseReader()
		{
			StopDecoder();
			base._CloseReader();
		}

		internal override void _LoadFrameBitmap(Frame frame, Bitmap bitmap, int thumbnailWidth, int thumbnailHeight)
		{
			if (m_abtFrame == null)
				throw new Exception("No frame: MoveNext has not moved to one.");
			System.Drawing.Bitmap pixels = new System.Drawing.Bitmap(m_intWidth, m_intHeight, System.Drawing.Imaging.PixelFormat.Format24bppRgb);
			System.Drawing.Imaging.BitmapData data = pixels.LockBits(new System.Drawing.Rectangle(0, 0, m_intWidth, m_intHeight), System.Drawing.Imaging.ImageLockMode.WriteOnly, pixels.PixelFormat);
			for (int y = 0; y < m_intHeight; y++)
				Marshal.Copy(m_abtFrame, y * m_intWidth * 3, (System.IntPtr)((long)data.Scan0 + (long)y * data.Stride), m_intWidth * 3);
			pixels.UnlockBits(data);
			bitmap._GdiBitmap = pixels;
		}

		private void StopDecoder()
		{
			if (m_pDecoder == null)
				return;
			try
			{
				if (!m_pDecoder.HasExited)
					m_pDecoder.Kill();
			}
			catch (System.ComponentModel.Win32Exception)
			{
				// It ended between the two calls.
			}
			catch (System.InvalidOperationException)
			{
				// Mono's way of saying the same.
			}
			m_pDecoder.Dispose();
			m_pDecoder = null;
			m_abtFrame = null;
		}
	}
}
