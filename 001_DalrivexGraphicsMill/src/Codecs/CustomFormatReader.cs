using System.IO;

namespace Dalrivex.GraphicsMill.Codecs
{
	/// <summary>
	/// Base of the readers that add-ons write. The codec opens its file or stream and sets the
	/// frame count (OpenReader), tells whether data is its format (IsSupported), fills in a frame's
	/// parameters (LoadFrameParameters on GetLoadingFrame) and loads its pixels (LoadFrameBitmap,
	/// ending in SetLoadedBitmap; in LoadingMode.Thumbnail at the thumbnail size). Long loops call
	/// ResetEvents(total) once, then UpdateEvents(step): that raises Progress, and after Cancel it
	/// throws OperationCancelledException.
	/// </summary>
	public abstract class CustomFormatReader : FormatReader
	{
		public enum LoadingMode
		{
			Normal,
			Thumbnail,
		}

		private CustomFrame m_pLoadingFrame;
		private LoadingMode m_enuLoadingMode;
		private int m_intThumbnailWidth;
		private int m_intThumbnailHeight;
		private Bitmap m_pLoadedBitmap;
		private int m_intEventsTotal;
		private int m_intEventsCurrent;
		private volatile bool m_bCancelled;

		protected CustomFormatReader()
		{
		}

		public event ProgressEventHandler Progress;

		/// <summary>
		/// Stops the load under way at its next UpdateEvents, with OperationCancelledException.
		/// </summary>
		public void Cancel()
		{
			m_bCancelled = true;
		}

		protected abstract CustomFrame GetEmptyFrame();

		protected abstract bool IsSupported(Stream stream);

		protected abstract void LoadFrameBitmap();

		protected abstract void LoadFrameParameters();

		protected abstract void OpenReader(string fileName);

		protected abstract void OpenReader(Stream stream);

		protected virtual void CloseReader()
		{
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

		protected void SetFrameCount(int count)
		{
			_FrameCount = count;
		}

		protected CustomFrame GetLoadingFrame()
		{
			return m_pLoadingFrame;
		}

		protected LoadingMode GetLoadingMode()
		{
			return m_enuLoadingMode;
		}

		protected int GetThumbnailWidthToLoad()
		{
			return m_intThumbnailWidth;
		}

		protected int GetThumbnailHeightToLoad()
		{
			return m_intThumbnailHeight;
		}

		protected void SetLoadedBitmap(Bitmap bitmap)
		{
			m_pLoadedBitmap = bitmap;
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

		protected internal override IFrame OnFrameLoad(int index)
		{
			CustomFrame frame = GetEmptyFrame();
			frame._Attach(this, index);
			return frame;
		}

		internal override bool _IsSupported(Stream stream)
		{
			return IsSupported(stream);
		}

		internal override void _OpenReader(string fileName)
		{
			OpenReader(fileName);
		}

		internal override void _OpenReader(Stream stream)
		{
			OpenReader(stream);
		}

		internal override void _CloseReader()
		{
			CloseReader();
		}

		internal override void _LoadFrameParameters(Frame frame)
		{
			m_pLoadingFrame = (CustomFrame)frame;
			LoadFrameParameters();
		}

		internal override void _LoadFrameBitmap(Frame frame, Bitmap bitmap, int thumbnailWidth, int thumbnailHeight)
		{
			Lock();
			try
			{
				CheckOpened();
				m_pLoadingFrame = (CustomFrame)frame;
				m_enuLoadingMode = thumbnailWidth > 0 ? LoadingMode.Thumbnail : LoadingMode.Normal;
				m_intThumbnailWidth = thumbnailWidth;
				m_intThumbnailHeight = thumbnailHeight;
				m_pLoadedBitmap = null;
				m_bCancelled = false;
				LoadFrameBitmap();
				if (m_pLoadedBitmap == null)
					throw new UnexpectedException("The codec loaded no bitmap.");
				bitmap._TakePixels(m_pLoadedBitmap);
				if (frame._HorizontalResolution > 0 && frame._VerticalResolution > 0)
					bitmap._GdiBitmap.SetResolution(frame._HorizontalResolution, frame._VerticalResolution);
			}
			finally
			{
				m_pLoadedBitmap = null;
				Unlock();
			}
		}
	}
}
