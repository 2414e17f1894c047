using System;
using System.IO;

namespace Dalrivex.GraphicsMill.Codecs
{
	/// <summary>
	/// Base of the writers: Open a file or stream, AddFrame for each image, Close (Dispose closes
	/// too). FormatManager.CreateFormatWriter picks and opens one by file name. Derived writers of
	/// this library implement the internal open, close and save members; add-ons derive from
	/// CustomFormatWriter.
	/// </summary>
	public abstract class FormatWriter : LockableObject, IFormatWriter, ICloneable
	{
		internal readonly CodecInfo _Info = new CodecInfo();
		private Stream m_pStream;
		private bool m_bOwnsStream;
		private bool m_bOpened;
		private int m_intWrittenFrameCount;

		/// <summary>
		/// Among writers of one extension or media format, FormatManager takes the higher priority.
		/// </summary>
		public virtual int CodecPriority
		{
			get
			{
				return 0;
			}
		}

		/// <summary>
		/// A new writer of the same format, not open.
		/// </summary>
		public abstract object Clone();

		/// <summary>
		/// A frame of this writer's format, to fill with SetBitmap and settings.
		/// </summary>
		public abstract IFrame GetEmptyFrame();

		public long MediaFormat
		{
			get
			{
				return _Info.MediaFormat;
			}
		}

		/// <summary>
		/// Frame rate of timed media; still images have none.
		/// </summary>
		public virtual int FramesPerSecond
		{
			get
			{
				return 0;
			}
			set
			{
				throw new NotSupportedException("The format has no frame rate.");
			}
		}

		public virtual int TimeToFrameIndex(int time)
		{
			return 0;
		}

		public virtual int FrameIndexToTime(int frameIndex)
		{
			return 0;
		}

		/// <summary>
		/// Creates (or overwrites) the file and opens the writer on it.
		/// </summary>
		public void Open(string fileName)
		{
			if (fileName == null)
				throw new ArgumentNullException("fileName");
			Open(new FileStream(fileName, FileMode.Create, FileAccess.ReadWrite, FileShare.None), true);
		}

		/// <summary>
		/// Opens the writer on the stream, which the caller keeps and closes.
		/// </summary>
		public void Open(Stream stream)
		{
			if (stream == null)
				throw new ArgumentNullException("stream");
			Open(stream, false);
		}

		private void Open(Stream stream, bool ownsStream)
		{
			Lock();
			try
			{
				Close();
				m_pStream = stream;
				m_bOwnsStream = ownsStream;
				m_intWrittenFrameCount = 0;
				_OpenWriter(stream);
				m_bOpened = true;
				OnOpen();
			}
			catch
			{
				ReleaseStream();
				throw;
			}
			finally
			{
				Unlock();
			}
		}

		/// <summary>
		/// Writes the frame: its bitmap (or, for a frame of a reader, the pixels loaded from it),
		/// with the settings that the frame exports when they are of this writer's format.
		/// </summary>
		public void AddFrame(IFrame frame)
		{
			if (frame == null)
				throw new ArgumentNullException("frame");

			Lock();
			try
			{
				CheckOpened();
				OnBeforeAddFrame(frame);

				Frame source = (Frame)frame;
				IEncoderOptions options = source.CreateEmptyEncoderOptions();
				if (options != null && options.MediaFormat == MediaFormat)
				{
					source.OnExportEncoderOptions(options);
					OnImportEncoderOptions(options);
				}

				Bitmap loaded = null;
				Bitmap bitmap = source._Bitmap;
				if (bitmap == null)
				{
					loaded = new Bitmap();
					source.GetBitmap(loaded);
					bitmap = loaded;
				}
				try
				{
					_SaveFrame(source, bitmap);
				}
				finally
				{
					if (loaded != null)
						loaded.Dispose();
				}

				m_intWrittenFrameCount++;
				OnAfterAddFrame(frame);
			}
			finally
			{
				Unlock();
			}
		}

		/// <summary>
		/// Finishes the file; a file that Open(fileName) created is closed.
		/// </summary>
		public void Close()
		{
			Lock();
			try
			{
				if (m_bOpened)
				{
					m_bOpened = false;
					try
					{
						OnClose();
						_CloseWriter();
					}
					finally
					{
						ReleaseStream();
					}
				}
			}
			finally
			{
				Unlock();
			}
		}

		private void ReleaseStream()
		{
			if (m_bOwnsStream && m_pStream != null)
				m_pStream.Dispose();
			m_pStream = null;
		}

		public void Dispose()
		{
			Dispose(true);
			GC.SuppressFinalize(this);
		}

		protected internal override void Dispose(bool disposing)
		{
			if (disposing)
				Close();
		}

		/// <summary>
		/// Runs once the writer is open, before any frame.
		/// </summary>
		protected internal virtual void OnOpen()
		{
		}

		/// <summary>
		/// Runs when the writer closes, before the file is finished.
		/// </summary>
		protected internal virtual void OnClose()
		{
		}

		/// <summary>
		/// Takes the settings that an added frame exports.
		/// </summary>
		protected internal virtual void OnImportEncoderOptions(IEncoderOptions options)
		{
		}

		/// <summary>
		/// Writes the writer's settings into options.
		/// </summary>
		protected internal virtual void OnExportEncoderOptions(IEncoderOptions options)
		{
		}

		/// <summary>
		/// Runs first in AddFrame; throwing refuses the frame.
		/// </summary>
		protected internal virtual void OnBeforeAddFrame(IFrame frame)
		{
		}

		protected internal virtual void OnAfterAddFrame(IFrame frame)
		{
		}

		internal void CheckOpened()
		{
			if (!m_bOpened)
				throw new Exception("The writer is not open.");
		}

		internal bool _Opened
		{
			get
			{
				return m_bOpened;
			}
		}

		internal int _WrittenFrameCount
		{
			get
			{
				return m_intWrittenFrameCount;
			}
		}

		internal abstract void _OpenWriter(Stream stream);

		internal abstract void _CloseWriter();

		/// <summary>
		/// Writes one frame's pixels (bitmap) to the open stream.
		/// </summary>
		internal abstract void _SaveFrame(Frame frame, Bitmap bitmap);
	}
}
