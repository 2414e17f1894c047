using System;
using System.Collections.Generic;
using System.Drawing.Imaging;

namespace Dalrivex.GraphicsMill
{
	/// <summary>
	/// Changes and their history: while UndoRedoEnabled is set, each change made through
	/// LockBits(rectangle) keeps the pixels from before it, and Undo and Redo step through them.
	/// </summary>
	public partial class Bitmap
	{
		private bool m_bUndoRedoEnabled;
		private int m_intMaxUndoStepCount = 10;
		private readonly List<System.Drawing.Bitmap> m_pUndoSteps = new List<System.Drawing.Bitmap>();
		private readonly List<System.Drawing.Bitmap> m_pRedoSteps = new List<System.Drawing.Bitmap>();

		public event EventHandler Undone;
		public event EventHandler Redone;

		public bool UndoRedoEnabled
		{
			get
			{
				return m_bUndoRedoEnabled;
			}
			set
			{
				m_bUndoRedoEnabled = value;
				if (!value)
					ClearHistory();
			}
		}

		/// <summary>
		/// How many changes can be undone; the oldest are forgotten first.
		/// </summary>
		public int MaxUndoStepCount
		{
			get
			{
				return m_intMaxUndoStepCount;
			}
			set
			{
				if (value < 0)
					throw new ArgumentOutOfRangeException("value");
				m_intMaxUndoStepCount = value;
				while (m_pUndoSteps.Count > value)
					RemoveStep(m_pUndoSteps, 0);
			}
		}

		public int UndoStepCount
		{
			get
			{
				return m_pUndoSteps.Count;
			}
		}

		public int RedoStepCount
		{
			get
			{
				return m_pRedoSteps.Count;
			}
		}

		/// <summary>
		/// Pixels that new ones replace are kept as an undo step while undo is on; otherwise (and
		/// when the bitmap is emptied) they are freed.
		/// </summary>
		private void RetireGdiBitmap(bool replaced)
		{
			if (!replaced || !m_bUndoRedoEnabled || m_intMaxUndoStepCount == 0)
			{
				m_pGdiBitmap.Dispose();
				return;
			}
			m_pUndoSteps.Add(m_pGdiBitmap);
			if (m_pUndoSteps.Count > m_intMaxUndoStepCount)
				RemoveStep(m_pUndoSteps, 0);
			while (m_pRedoSteps.Count > 0)
				RemoveStep(m_pRedoSteps, 0);
		}

		public bool CanUndo
		{
			get
			{
				return m_pUndoSteps.Count > 0;
			}
		}

		public bool CanRedo
		{
			get
			{
				return m_pRedoSteps.Count > 0;
			}
		}

		/// <summary>
		/// Locks a part of the pixels for reading and writing, in the bitmap's own format. Disposing
		/// the data unlocks them, records the change and raises Changed.
		/// </summary>
		public BitmapData LockBits(System.Drawing.Rectangle rectangle)
		{
			if (m_pGdiBitmap == null)
				throw new Exception("The bitmap is empty.");
			BitmapData data = new BitmapData(m_pGdiBitmap.LockBits(rectangle, ImageLockMode.ReadWrite, m_pGdiBitmap.PixelFormat), PixelFormat);
			data.m_pOwner = this;
			if (m_bUndoRedoEnabled && m_intMaxUndoStepCount > 0)
				data.m_pBefore = CloneGdiBitmap(m_pGdiBitmap);
			return data;
		}

		internal void EndChange(BitmapData data)
		{
			UnlockBits(data);
			if (data.m_pBefore != null)
			{
				m_pUndoSteps.Add(data.m_pBefore);
				if (m_pUndoSteps.Count > m_intMaxUndoStepCount)
					RemoveStep(m_pUndoSteps, 0);
				while (m_pRedoSteps.Count > 0)
					RemoveStep(m_pRedoSteps, 0);
			}
			OnChanged(new BitmapChangedEventArgs(BitmapChange.Pixels));
		}

		public void Undo()
		{
			Step(m_pUndoSteps, m_pRedoSteps);
			if (Undone != null)
				Undone(this, EventArgs.Empty);
			OnChanged(new BitmapChangedEventArgs(BitmapChange.Undo));
		}

		public void Redo()
		{
			Step(m_pRedoSteps, m_pUndoSteps);
			if (Redone != null)
				Redone(this, EventArgs.Empty);
			OnChanged(new BitmapChangedEventArgs(BitmapChange.Redo));
		}

		public void ClearHistory()
		{
			while (m_pUndoSteps.Count > 0)
				RemoveStep(m_pUndoSteps, 0);
			while (m_pRedoSteps.Count > 0)
				RemoveStep(m_pRedoSteps, 0);
		}

		/// <summary>
		/// Shows the last pixels of one list, and keeps those shown until now in the other.
		/// </summary>
		private void Step(List<System.Drawing.Bitmap> from, List<System.Drawing.Bitmap> to)
		{
			if (from.Count == 0)
				throw new Exception("There is no step to go to.");
			Lock();
			try
			{
				to.Add(m_pGdiBitmap);
				m_pGdiBitmap = from[from.Count - 1];
				from.RemoveAt(from.Count - 1);
			}
			finally
			{
				Unlock();
			}
		}

		private static void RemoveStep(List<System.Drawing.Bitmap> steps, int index)
		{
			steps[index].Dispose();
			steps.RemoveAt(index);
		}
	}
}
