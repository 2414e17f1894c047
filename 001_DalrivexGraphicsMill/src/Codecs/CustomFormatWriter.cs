using System;
using System.IO;

namespace Dalrivex.GraphicsMill.Codecs
{
	/// <summary>
	/// Base of the writers that add-ons write. The codec keeps the stream that base.OpenWriter
	/// opens (GetStream), names the pixel formats it writes (a bitmap of another format is
	/// converted to GetClosestPixelFormat first) and writes each frame's bitmap (SaveFrameBitmap).
	/// Long loops call ResetEvents(total) once, then UpdateEvents(step): that raises Progress, and
	/// after Cancel it throws OperationCancelledException.
	/// </summary>
	public abstract class CustomFormatWriter : FormatWriter
	{
		private Stream m_pStream;
		private int m_intEventsTotal;
		private int m_intEventsCurrent;
		private volatile bool m_bCancelled;

		protected CustomFormatWriter()
		{
		}

		public event ProgressEventHandler Progress;

		/// <summary>
		/// Stops the frame being written at its next UpdateEvents, with OperationCancelledException.
		/// </summary>
		public void Cancel()
		{
			m_bCancelled = true;
		}

		public virtual bool IsPixelFormatSupported(PixelFormat pixelFormat)
		{
			return Array.IndexOf(GetSupportedPixelFormats(), pixelFormat) >= 0;
		}

		protected abstract PixelFormat[] GetSupportedPixelFormats();

		protected virtual PixelFormat GetClosestPixelFormat(PixelFormat pixelFormat)
		{
			return GetSupportedPixelFormats()[0];
		}

		protected abstract void SaveFrameBitmap(Bitmap bitmap);

		/// <summary>
		/// Opens the stream for the codec: GetStream returns it from here on.
		/// </summary>
		protected virtual void OpenWriter(Stream stream)
		{
			m_pStream = stream;
		}

		protected virtual void CloseWriter()
		{
			m_pStream = null;
		}

		protected Stream GetStream()
		{
			return m_pStream;
		}

		protected int GetWrittenFrameCount()
		{
			return _WrittenFrameCount;
		}

		protected void SetDefaultExtension(string value)
		{
			_Info.DefaultExtension = value;
		}

		protected void SetFormatName(string value)
		{
			_Info.Name = value;
		}

		protected void SetFormatDescription(string value)
		{
			_Info.Description = value;
		}

		protected void SetFilterString(string value)
		{
			_Info.FilterString = value;
		}

		protected void SetMimeType(string value)
		{
			_Info.MimeType = value;
		}

		protected void SetMediaFormat(long value)
		{
			_Info.MediaFormat = value;
		}

		/// <summary>
		/// Starts the progress count of an operation at zero of total steps.
		/// </summary>
		protected void ResetEvents(int total)
		{
			m_intEventsTotal = total;
			m_intEventsCurrent = 0;
		}

		protected void UpdateEvents(int step)
		{
			m_intEventsCurrent += step;
			ProgressEventHandler handler = Progress;
			if (handler != null)
				handler(this, new ProgressEventArgs(m_intEventsCurrent, m_intEventsTotal));
			if (m_bCancelled)
			{
				m_bCancelled = false;
				throw new OperationCancelledException();
			}
		}

		internal override void _OpenWriter(Stream stream)
		{
			OpenWriter(stream);
		}

		internal override void _CloseWriter()
		{
			CloseWriter();
		}

		internal override void _SaveFrame(Frame frame, Bitmap bitmap)
		{
			Bitmap converted = null;
			m_bCancelled = false;
			try
			{
				if (!IsPixelFormatSupported(bitmap.PixelFormat))
				{
					converted = bitmap.Clone();
					converted.ColorManagement.Convert(GetClosestPixelFormat(bitmap.PixelFormat));
				}
				SaveFrameBitmap(converted != null ? converted : bitmap);
			}
			finally
			{
				if (converted != null)
					converted.Dispose();
			}
		}
	}
}
