using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Imaging;
using System.IO;
using System.Runtime.InteropServices;
using System.Text;

namespace Dalrivex.GraphicsMill.Codecs
{
	/// <summary>
	/// The half of AviWriter that 022_DalrivexGraphicsMill/src/Codecs/AviWriter.cs leaves out. Video
	/// for Windows, which compressed and wrote the file, is not on Linux. Each frame is drawn at the
	/// writer's size, after the frames of its transition, and with the watermark on it; Debian's
	/// ffmpeg encodes the frames with the compressor's encoder into a temporary AVI, and on close
	/// copies that video and the audio streams (as WAVE files) into the writer's file.
	/// </summary>
	[LicenseProvider(typeof(Dalrivex.GraphicsMill.Licensing.AviWriterLicenseProvider))]
	public sealed partial class AviWriter
	{
		private Stream m_pStream;
		private AviCompressor m_pCompressor;
		private StringBuilder m_pEncoderOptions;
		private int m_intFrameWidth;
		private int m_intFrameHeight;
		private int m_intFrameRate;
		private bool m_bFrameResize;
		private System.Drawing.Color m_objFrameBackground;
		private unsafe void* m_pWatermarkTag;
		private AviTransition m_pTransition;
		private int m_intTransitionFrameCount;
		private Process m_pEncoder;
		private StringBuilder m_pEncoderErrors;
		private string m_strVideoFile;
		private List<string> m_pAudioFiles = new List<string>();
		private System.Drawing.Bitmap m_pPreviousFrame;
		private int m_intFrameIndex;

		public AviWriter()
		{
			m_pProxy = new FormatWriterProxy(this);
			_Info.MediaFormat = Codecs.MediaFormat.Avi;
			m_pWatermark = new AviWatermark();
			m_pAudioManager = new AviAudioManager(new List<AviAudioTrack>());
			m_pBackgroundColor = RgbColor.Black;
		}

		/// <summary>
		/// Milliseconds to the frame shown at that time, and back, at the rate the file is written
		/// at once open; a rate of 0 gives 0.
		/// </summary>
		internal int _TimeToFrameIndex(int time)
		{
			int rate = m_pProxy._Opened ? m_intFrameRate : m_intFramesPerSecond;
			return rate == 0 ? 0 : (int)((long)time * rate / 1000);
		}

		internal int _FrameIndexToTime(int frameIndex)
		{
			int rate = m_pProxy._Opened ? m_intFrameRate : m_intFramesPerSecond;
			return rate == 0 ? 0 : (int)(frameIndex * 1000L / rate);
		}

		internal override void _OpenWriter(Stream stream)
		{
			m_pStream = stream;
			m_pEncoderOptions = new StringBuilder();
			m_intFrameIndex = 0;
		}

		/// <summary>
		/// A frame size of 0 takes the first frame's.
		/// </summary>
		private void SaveWidth()
		{
			m_intFrameWidth = m_intWidth;
		}

		private void SaveHeight()
		{
			m_intFrameHeight = m_intHeigth;
		}

		/// <summary>
		/// Quality 1 (worst) to 10000 (best) is ffmpeg's quantiser 31 to 1.
		/// </summary>
		private void SaveQuality()
		{
			if (m_intQuality > 0)
				m_pEncoderOptions.Append(" -q:v ").Append(1 + (10000 - Math.Min(m_intQuality, 10000)) * 30 / 10000);
		}

		private void SaveFramesPerSecond()
		{
			m_intFrameRate = m_intFramesPerSecond;
		}

		/// <summary>
		/// Handler 0 is uncompressed. The compressor's defaults stand for a rate and quality of 0.
		/// </summary>
		private void SaveCompressorHandler()
		{
			m_pCompressor = AviCompressor.GetVideoCompressor(m_intCompressorHandler == 0 ? AviCompressor.Uncompressed : m_intCompressorHandler);
			if (m_pCompressor == null || !m_pCompressor.SupportsEncoding)
				throw new Exception("No installed compressor encodes this handler.");
			if (m_intFrameRate == 0)
				m_intFrameRate = m_pCompressor.DefaultFramesPerSecond;
			if (m_intQuality == 0 && m_pCompressor.SupportsQuality)
				m_pEncoderOptions.Append(" -q:v ").Append(1 + (10000 - m_pCompressor.DefaultQuality) * 30 / 10000);
			string handler = Encoding.ASCII.GetString(BitConverter.GetBytes(m_pCompressor.CompressorHandler));
			m_pEncoderOptions.Append(" -c:v ").Append(m_pCompressor._Encoder).Append(" -vtag \"").Append(handler).Append('"');
		}

		/// <summary>
		/// Video for Windows showed its compression options dialog, over this window, at open; no
		/// such dialog is on this machine.
		/// </summary>
		private void SaveOptionDialogParent()
		{
		}

		private void SaveShowOptionDialog()
		{
			if (m_bShowOptionDialog)
				throw new NotSupportedException("The compression options dialog of Video for Windows is not on this machine.");
		}

		private void SaveKeyFrameRate()
		{
			if (m_intKeyFrameRate > 0)
				m_pEncoderOptions.Append(" -g ").Append(m_intKeyFrameRate);
		}

		private void SaveBytesPerSecond()
		{
			if (m_intBytesPerSecond > 0)
				m_pEncoderOptions.Append(" -b:v ").Append(m_intBytesPerSecond * 8L);
		}

		/// <summary>
		/// The manager keeps the streams until the writer closes (DisconnectAudioManager).
		/// </summary>
		private void ConnectAudioManager()
		{
		}

		private unsafe void ConnectWatermarkManager()
		{
			m_pWatermarkTag = m_pWatermark.GetEvent(this);
		}

		/// <summary>
		/// Writes each audio stream as a WAVE file for ffmpeg, cut where the video ends when it was
		/// added or appended so; a stream with no sound yet is left out.
		/// </summary>
		private void DisconnectAudioManager()
		{
			int duration = m_intFrameRate == 0 ? 0 : (int)(m_intFrameIndex * 1000L / m_intFrameRate);
			for (int i = 0; i < m_pAudioManager._AudioStreamCount; i++)
			{
				if (m_pAudioManager._GetChannelCount(i) == 0)
					continue;
				string fileName = Path.GetTempFileName();
				m_pAudioFiles.Add(fileName);
				m_pAudioManager._ExportAudioStream(i, fileName, 0, m_pAudioManager._CutToVideoDuration(i) ? duration : 0);
			}
		}

		private unsafe void DisconnectWatermarkManager()
		{
			m_pWatermark.ReturnEvent();
			m_pWatermarkTag = null;
		}

		private void SaveResizeFrame()
		{
			m_bFrameResize = m_bResizeFrame;
		}

		private void SaveBackgroundColor()
		{
			m_objFrameBackground = m_pBackgroundColor.ToGdiplusColor();
		}

		/// <summary>
		/// The frame's transition (AviFrame_ImportTransition gives a custom one the tag of its
		/// callbacks) and the number of frames it puts before the frame.
		/// </summary>
		private unsafe void FrameConnectTransition(AviFrame frame)
		{
			m_pTransition = frame._Transition;
			AviCustomTransition custom = m_pTransition as AviCustomTransition;
			if (custom != null)
				Module1.AviFrame_ImportTransition((ImagingFramework.CallbackTransition*)custom._InternalTransition, (long)custom.GetEvent(this));
		}

		private void FrameSaveIntermediateFrameCount(AviFrame frame)
		{
			m_intTransitionFrameCount = frame._IntermediateFrameCount;
		}

		internal override void _SaveFrame(Frame frame, Bitmap bitmap)
		{
			if (m_pEncoder == null)
			{
				m_intFrameWidth = m_intFrameWidth == 0 ? bitmap.Width : m_intFrameWidth;
				m_intFrameHeight = m_intFrameHeight == 0 ? bitmap.Height : m_intFrameHeight;
				StartEncoder();
			}
			System.Drawing.Bitmap next = DrawFrame(bitmap._GdiBitmap);
			try
			{
				if (m_pPreviousFrame == null)
					m_pPreviousFrame = DrawFrame(null);
				for (int i = 0; m_pTransition != null && i < m_intTransitionFrameCount; i++)
				{
					using (System.Drawing.Bitmap between = DrawTransition(next, i, m_intTransitionFrameCount))
						WriteFrame(between, true);
				}
				m_pPreviousFrame.Dispose();
				m_pPreviousFrame = (System.Drawing.Bitmap)next.Clone();
				WriteFrame(next, false);
			}
			finally
			{
				next.Dispose();
				m_pTransition = null;
				m_intTransitionFrameCount = 0;
			}
		}

		/// <summary>
		/// The frame at the writer's size on the background colour: stretched to it when ResizeFrame
		/// was set, else at the top left as it is (null: the background alone).
		/// </summary>
		private System.Drawing.Bitmap DrawFrame(System.Drawing.Bitmap source)
		{
			System.Drawing.Bitmap result = new System.Drawing.Bitmap(m_intFrameWidth, m_intFrameHeight, System.Drawing.Imaging.PixelFormat.Format32bppArgb);
			using (Graphics g = Graphics.FromImage(result))
			{
				g.Clear(m_objFrameBackground);
				if (source != null)
				{
					Size size = m_bFrameResize ? result.Size : source.Size;
					g.InterpolationMode = size == source.Size ? InterpolationMode.NearestNeighbor : InterpolationMode.HighQualityBicubic;
					g.PixelOffsetMode = PixelOffsetMode.Half;
					g.DrawImage(source, new Rectangle(Point.Empty, size), 0, 0, source.Width, source.Height, GraphicsUnit.Pixel);
				}
			}
			return result;
		}

		/// <summary>
		/// Intermediate frame index of count between the previous frame and next: the alpha
		/// transition blends next in by (index + 1) / (count + 1); the stripes transition shows that
		/// share of each stripe from next, from the stripe's edges in or from its middle out; a custom
		/// transition draws it through Module1.OnTransitionCallback.
		/// </summary>
		private unsafe System.Drawing.Bitmap DrawTransition(System.Drawing.Bitmap next, int index, int count)
		{
			System.Drawing.Bitmap result = (System.Drawing.Bitmap)m_pPreviousFrame.Clone();
			Rectangle bounds = new Rectangle(0, 0, result.Width, result.Height);
			AviCustomTransition custom = m_pTransition as AviCustomTransition;
			if (custom != null)
			{
				ImagingFramework.CallbackTransition* transition = (ImagingFramework.CallbackTransition*)custom._InternalTransition;
				System.Drawing.Imaging.BitmapData previousData, resultData, nextData;
				transition->previous = Module1.LockBitmap(m_pPreviousFrame, out previousData);
				transition->result = Module1.LockBitmap(result, out resultData);
				transition->next = Module1.LockBitmap(next, out nextData);
				try
				{
					Module1.OnTransitionCallback(transition, (uint)index, (uint)count, transition->tag);
				}
				finally
				{
					m_pPreviousFrame.UnlockBits(previousData);
					result.UnlockBits(resultData);
					next.UnlockBits(nextData);
				}
				return result;
			}

			float share = (index + 1f) / (count + 1);
			using (Graphics g = Graphics.FromImage(result))
			{
				AviStripesTransition stripes = m_pTransition as AviStripesTransition;
				if (stripes != null)
				{
					g.CompositingMode = CompositingMode.SourceCopy;
					float stripe = (float)result.Height / stripes._StripeCount;
					for (int i = 0; i < stripes._StripeCount; i++)
					{
						float shown = stripe * share;
						if (stripes._Mode == AviStripesTransitionMode.HorizontalIn)
						{
							CopyRows(g, next, i * stripe, i * stripe + shown / 2);
							CopyRows(g, next, (i + 1) * stripe - shown / 2, (i + 1) * stripe);
						}
						else
							CopyRows(g, next, i * stripe + (stripe - shown) / 2, i * stripe + (stripe + shown) / 2);
					}
				}
				else
				{
					ColorMatrix matrix = new ColorMatrix();
					matrix.Matrix33 = share;
					using (ImageAttributes attributes = new ImageAttributes())
					{
						attributes.SetColorMatrix(matrix);
						g.DrawImage(next, bounds, 0, 0, bounds.Width, bounds.Height, GraphicsUnit.Pixel, attributes);
					}
				}
			}
			return result;
		}

		private static void CopyRows(Graphics g, System.Drawing.Bitmap source, float top, float bottom)
		{
			int first = (int)Math.Round(top);
			int last = (int)Math.Round(bottom);
			if (last > first)
				g.DrawImage(source, new Rectangle(0, first, source.Width, last - first), 0, first, source.Width, last - first, GraphicsUnit.Pixel);
		}

		/// <summary>
		/// Draws the watermark on the frame (through Module1.OnWatermarkCallback) and hands its pixels
		/// to the encoder.
		/// </summary>
		private unsafe void WriteFrame(System.Drawing.Bitmap frame, bool intermediate)
		{
			System.Drawing.Imaging.BitmapData locked;
			ImagingFramework.BitmapData data = Module1.LockBitmap(frame, out locked);
			try
			{
				Module1.OnWatermarkCallback((uint)m_intFrameIndex, intermediate ? 1 : 0, &data, m_pWatermarkTag);
				byte[] row = new byte[data.width * 4];
				for (int y = 0; y < data.height; y++)
				{
					Marshal.Copy((IntPtr)((byte*)data.scan0 + (long)y * data.stride), row, 0, row.Length);
					m_pEncoder.StandardInput.BaseStream.Write(row, 0, row.Length);
				}
			}
			catch (IOException)
			{
				throw new Exception("ffmpeg could not encode the video: " + m_pEncoderErrors);
			}
			finally
			{
				frame.UnlockBits(locked);
			}
			m_intFrameIndex++;
		}

		private void StartEncoder()
		{
			m_strVideoFile = Path.GetTempFileName();
			ProcessStartInfo info = new ProcessStartInfo("ffmpeg", string.Format("-v error -y -f rawvideo -pix_fmt bgra -s {0}x{1} -framerate {2} -i - -an{3} -f avi \"{4}\"",
				m_intFrameWidth, m_intFrameHeight, m_intFrameRate, m_pEncoderOptions, m_strVideoFile));
			info.UseShellExecute = false;
			info.RedirectStandardInput = true;
			info.RedirectStandardError = true;
			m_pEncoderErrors = new StringBuilder();
			m_pEncoder = Process.Start(info);
			m_pEncoder.ErrorDataReceived += delegate(object sender, DataReceivedEventArgs e) { m_pEncoderErrors.AppendLine(e.Data); };
			m_pEncoder.BeginErrorReadLine();
		}

		/// <summary>
		/// Finishes the video and puts it, with the audio streams, into the writer's stream. A writer
		/// that got no frame writes nothing.
		/// </summary>
		internal override void _CloseWriter()
		{
			try
			{
				if (m_pEncoder == null)
					return;
				m_pEncoder.StandardInput.Close();
				m_pEncoder.WaitForExit();
				if (m_pEncoder.ExitCode != 0)
					throw new Exception("ffmpeg could not encode the video: " + m_pEncoderErrors);

				string result = m_strVideoFile;
				if (m_pAudioFiles.Count > 0)
				{
					StringBuilder arguments = new StringBuilder("-v error -y -i \"" + m_strVideoFile + "\"");
					foreach (string fileName in m_pAudioFiles)
						arguments.Append(" -i \"").Append(fileName).Append('"');
					for (int i = 0; i <= m_pAudioFiles.Count; i++)
						arguments.Append(" -map ").Append(i);
					result = Path.GetTempFileName();
					m_pAudioFiles.Add(result);
					RunFfmpeg(arguments.Append(" -c copy -f avi \"").Append(result).Append('"').ToString());
				}
				using (FileStream file = File.OpenRead(result))
					file.CopyTo(m_pStream);
			}
			finally
			{
				if (m_pEncoder != null)
				{
					m_pEncoder.Dispose();
					File.Delete(m_strVideoFile);
				}
				foreach (string fileName in m_pAudioFiles)
					File.Delete(fileName);
				m_pAudioFiles.Clear();
				if (m_pPreviousFrame != null)
					m_pPreviousFrame.Dispose();
				m_pEncoder = null;
				m_pPreviousFrame = null;
			}
		}

		private static void RunFfmpeg(string arguments)
		{
			ProcessStartInfo info = new ProcessStartInfo("ffmpeg", arguments);
			info.UseShellExecute = false;
			info.RedirectStandardError = true;
			using (Process ffmpeg = Process.Start(info))
			{
				string errors = ffmpeg.StandardError.ReadToEnd();
				ffmpeg.WaitForExit();
				if (ffmpeg.ExitCode != 0)
					throw new Exception("ffmpeg could not write the file: " + errors);
			}
		}
	}
}
