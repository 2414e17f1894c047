using System;
using System.Collections;
using System.IO;

namespace Dalrivex.GraphicsMill.Codecs
{
	/// <summary>
	/// Base of the readers: an open image file whose frames load by index (or by enumeration).
	/// FormatManager.CreateFormatReader picks and opens one by file name. Derived readers of this
	/// library implement the internal open, close and load members; add-ons derive from
	/// CustomFormatReader.
	/// </summary>
	public abstract class FormatReader : LockableObject, IFormatReader, IEnumerable, ICloneable
	{
		internal readonly CodecInfo _Info = new CodecInfo();
		private int m_intFrameCount;
		private bool m_bOpened;

		/// <summary>
		/// Among readers of one extension, FormatManager tries the higher priority first.
		/// </summary>
		public virtual int CodecPriority
		{
			get
			{
				return 0;
			}
		}

		/// <summary>
		/// A new reader of the same format, not open.
		/// </summary>
		public abstract object Clone();

		public long MediaFormat
		{
			get
			{
				return _Info.MediaFormat;
			}
		}

		public string FormatName
		{
			get
			{
				return _Info.Name;
			}
		}

		public string FormatDescription
		{
			get
			{
				return _Info.Description;
			}
		}

		public int FrameCount
		{
			get
			{
				Lock();
				try
				{
					CheckOpened();
					return m_intFrameCount;
				}
				finally
				{
					Unlock();
				}
			}
		}

		/// <summary>
		/// Duration of timed media; still images have none.
		/// </summary>
		public virtual int Duration
		{
			get
			{
				return 0;
			}
		}

		public virtual int FramesPerSecond
		{
			get
			{
				return 0;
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
		/// Whether LoadFrame takes any index; a reader that can only step forward (IFrameEnumerator)
		/// loads the frame it has moved to.
		/// </summary>
		public virtual bool IsFrameSeekable
		{
			get
			{
				return true;
			}
		}

		public IFrame LoadFrame(int index)
		{
			Lock();
			try
			{
				CheckOpened();
				if (index < 0 || index >= m_intFrameCount)
					throw new ArgumentOutOfRangeException("index");
				return OnFrameLoad(index);
			}
			finally
			{
				Unlock();
			}
		}

		/// <summary>
		/// The frames in order, each loaded as LoadFrame loads it.
		/// </summary>
		public IEnumerator GetEnumerator()
		{
			for (int i = 0; i < FrameCount; i++)
				yield return LoadFrame(i);
		}

		public void Close()
		{
			Lock();
			try
			{
				if (m_bOpened)
				{
					m_bOpened = false;
					_CloseReader();
				}
			}
			finally
			{
				Unlock();
			}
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
		/// Runs once the file is open.
		/// </summary>
		protected internal virtual void OnOpen()
		{
		}

		protected internal virtual IFrame OnFrameLoad(int index)
		{
			return new Frame(this, index);
		}

		internal void CheckOpened()
		{
			if (!m_bOpened)
				throw new Exception("The reader is not open.");
		}

		internal void Open(string fileName)
		{
			if (fileName == null)
				throw new ArgumentNullException("fileName");
			Lock();
			try
			{
				Close();
				_OpenReader(fileName);
				m_bOpened = true;
				OnOpen();
			}
			finally
			{
				Unlock();
			}
		}

		internal void Open(Stream stream)
		{
			if (stream == null)
				throw new ArgumentNullException("stream");
			Lock();
			try
			{
				Close();
				_OpenReader(stream);
				m_bOpened = true;
				OnOpen();
			}
			finally
			{
				Unlock();
			}
		}

		internal int _FrameCount
		{
			get
			{
				return m_intFrameCount;
			}
			set
			{
				m_intFrameCount = value;
			}
		}

		/// <summary>
		/// Whether the data at the stream's start is of this reader's format (FormatManager asks
		/// before it picks the reader). The stream is left at its start.
		/// </summary>
		internal virtual bool _IsSupported(Stream stream)
		{
			return true;
		}

		internal abstract void _OpenReader(string fileName);

		internal abstract void _OpenReader(Stream stream);

		internal abstract void _CloseReader();

		/// <summary>
		/// Fills in the frame's size, pixel format and resolution (Frame._Initialize).
		/// </summary>
		internal abstract void _LoadFrameParameters(Frame frame);

		/// <summary>
		/// Puts the frame's pixels into the bitmap; thumbnailWidth and thumbnailHeight are zero, or
		/// the size of the thumbnail asked for, which a reader may load directly.
		/// </summary>
		internal abstract void _LoadFrameBitmap(Frame frame, Bitmap bitmap, int thumbnailWidth, int thumbnailHeight);
	}
}
