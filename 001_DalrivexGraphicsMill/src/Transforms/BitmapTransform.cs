using System;
using System.Drawing.Imaging;
using System.Runtime.InteropServices;
using System.Threading;

namespace Dalrivex.GraphicsMill.Transforms
{
	/// <summary>
	/// Base of the transforms. ApplyTransform runs on the caller's thread (Sync) or on a worker
	/// thread (Synchronized), reports Progress and ends with Stopped; Abort cancels a running
	/// transform and waits for its thread.
	/// </summary>
	public abstract partial class BitmapTransform : LockableObject
	{
		/// <summary>
		/// One call of ApplyTransform. Aborted is set under the run's lock, so the result is either
		/// stored before the abort or not at all.
		/// </summary>
		private sealed class Run
		{
			public Thread Thread;
			public SynchronizationContext Context;
			public bool Aborted;
			public int LastPercent = -1;
		}

		private SynchronizationMode m_enuSynchronizationMode = SynchronizationMode.Sync;
		private Run m_pRun;

		public event ProgressEventHandler Progress;
		public event ErrorEventHandler Stopped;

		public SynchronizationMode SynchronizationMode
		{
			get
			{
				return m_enuSynchronizationMode;
			}
			set
			{
				m_enuSynchronizationMode = value;
			}
		}

		/// <summary>
		/// False from ApplyTransform until Stopped has been raised or Abort has returned.
		/// </summary>
		public bool Completed
		{
			get
			{
				return m_pRun == null;
			}
		}

		/// <summary>
		/// Transforms the bitmap in place.
		/// </summary>
		public void ApplyTransform(Bitmap bitmap)
		{
			ApplyTransform(bitmap, bitmap);
		}

		public void ApplyTransform(Bitmap source, Bitmap result)
		{
			if (source == null)
				throw new ArgumentNullException("source");
			if (result == null)
				throw new ArgumentNullException("result");
			if (source.IsEmpty)
				throw new Exception("The source bitmap is empty.");
			if (!Completed)
				throw new Exception("The transform is still running.");

			Run run = new Run();
			System.Drawing.Bitmap input;
			bool cmyk;
			source.Lock();
			try
			{
				// The effects read ARGB values: a CMYK bitmap is transformed as its RGB view; a crop
				// copies the inks as they are.
				cmyk = source.IsCmyk && !(this is Crop);
				input = cmyk ? source.ToRgbGdiBitmap(false) : Bitmap.CloneGdiBitmap(source._GdiBitmap);
			}
			finally
			{
				source.Unlock();
			}

			if (m_enuSynchronizationMode == SynchronizationMode.Sync)
			{
				m_pRun = run;
				System.Exception error = Work(run, input, result, cmyk);
				m_pRun = null;
				if (error == null)
					result.OnChanged(new BitmapChangedEventArgs());
				OnStopped(new ErrorEventArgs(error));
				if (error != null)
					throw error;
			}
			else
			{
				run.Context = SynchronizationContext.Current;
				m_pRun = run;
				run.Thread = new Thread(delegate()
				{
					System.Exception error = Work(run, input, result, cmyk);
					Post(run.Context, delegate
					{
						if (m_pRun == run)
							m_pRun = null;
						if (error == null && !run.Aborted)
							result.OnChanged(new BitmapChangedEventArgs());
						OnStopped(new ErrorEventArgs(run.Aborted ? new OperationCancelledException() : error));
					});
				});
				run.Thread.IsBackground = true;
				run.Thread.Start();
			}
		}

		/// <summary>
		/// Cancels the running transform; its result is not stored, and Stopped carries an
		/// OperationCancelledException.
		/// </summary>
		public void Abort()
		{
			Run run = m_pRun;
			if (run == null)
				return;
			lock (run)
				run.Aborted = true;
			if (run.Thread != null && run.Thread != Thread.CurrentThread)
				run.Thread.Join();
			if (m_pRun == run)
				m_pRun = null;
		}

		/// <summary>
		/// Stores the transformed input in result, at the input's resolution, and back in CMYK if
		/// the input is the RGB view of a CMYK bitmap.
		/// </summary>
		private System.Exception Work(Run run, System.Drawing.Bitmap input, Bitmap result, bool cmyk)
		{
			try
			{
				System.Drawing.Bitmap output = Apply(input, delegate(int current, int maximum)
				{
					ReportProgress(run, current, maximum);
				});
				Bitmap.CopyResolution(input, output);
				if (cmyk)
					output = Bitmap.ToCmykGdiBitmap(output);
				lock (run)
				{
					if (run.Aborted)
					{
						output.Dispose();
						return new OperationCancelledException();
					}
					result.Lock();
					try
					{
						result._GdiBitmap = output;
					}
					finally
					{
						result.Unlock();
					}
				}
				return null;
			}
			catch (System.Exception e)
			{
				return e;
			}
			finally
			{
				input.Dispose();
			}
		}

		private void ReportProgress(Run run, int current, int maximum)
		{
			if (run.Aborted)
				throw new OperationCancelledException();
			int percent = maximum == 0 ? 100 : (int)(current * 100L / maximum);
			if (percent == run.LastPercent)
				return;
			run.LastPercent = percent;
			ProgressEventArgs e = new ProgressEventArgs(current, maximum);
			if (run.Thread == null)
				OnProgress(e);
			else
				Post(run.Context, delegate
				{
					if (!run.Aborted)
						OnProgress(e);
				});
		}

		private static void Post(SynchronizationContext context, SendOrPostCallback callback)
		{
			if (context == null)
				callback(null);
			else
				context.Post(callback, null);
		}

		protected virtual void OnProgress(ProgressEventArgs e)
		{
			ProgressEventHandler handler = Progress;
			if (handler != null)
				handler(this, e);
		}

		protected virtual void OnStopped(ErrorEventArgs e)
		{
			ErrorEventHandler handler = Stopped;
			if (handler != null)
				handler(this, e);
		}

		/// <summary>
		/// Does the work: returns the transformed copy of source, and calls progress(current,
		/// maximum) as it goes (which throws OperationCancelledException once aborted).
		/// </summary>
		internal abstract System.Drawing.Bitmap Apply(System.Drawing.Bitmap source, Action<int, int> progress);

		/// <summary>
		/// Maps every colour channel through a table of 256 entries; alpha is kept. 24-bit images
		/// stay 24-bit, all others come out as 32-bit ARGB.
		/// </summary>
		internal static System.Drawing.Bitmap ApplyLookupTable(System.Drawing.Bitmap source, byte[] table, Action<int, int> progress)
		{
			System.Drawing.Imaging.PixelFormat format = source.PixelFormat == System.Drawing.Imaging.PixelFormat.Format24bppRgb
				? System.Drawing.Imaging.PixelFormat.Format24bppRgb : System.Drawing.Imaging.PixelFormat.Format32bppArgb;
			int bytesPerPixel = format == System.Drawing.Imaging.PixelFormat.Format24bppRgb ? 3 : 4;
			System.Drawing.Rectangle bounds = new System.Drawing.Rectangle(0, 0, source.Width, source.Height);
			// libgdiplus clones an indexed bitmap as indexed, whatever format is asked for.
			System.Drawing.Bitmap result = bytesPerPixel == 3 ? source.Clone(bounds, format) : ToBitmap(GetPixels(source), source.Width, source.Height);
			System.Drawing.Imaging.BitmapData data = result.LockBits(bounds, ImageLockMode.ReadWrite, format);
			try
			{
				byte[] row = new byte[source.Width * bytesPerPixel];
				for (int y = 0; y < source.Height; y++)
				{
					IntPtr line = (IntPtr)((long)data.Scan0 + (long)y * data.Stride);
					Marshal.Copy(line, row, 0, row.Length);
					for (int i = 0; i < row.Length; i += bytesPerPixel)
					{
						row[i] = table[row[i]];
						row[i + 1] = table[row[i + 1]];
						row[i + 2] = table[row[i + 2]];
					}
					Marshal.Copy(row, 0, line, row.Length);
					progress(y + 1, source.Height);
				}
			}
			catch
			{
				result.UnlockBits(data);
				result.Dispose();
				throw;
			}
			result.UnlockBits(data);
			return result;
		}
	}
}
