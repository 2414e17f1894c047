using System;
using System.Collections.Generic;

namespace Dalrivex.GraphicsMill
{
	/// <summary>
	/// The history of a bitmap's pixels. While UndoRedoEnabled is on, pixels that a change (a
	/// transform, a load) replaces are kept as an undo step, and a new change drops the redo steps.
	/// </summary>
	public partial class Bitmap
	{
		private bool m_blnUndoRedoEnabled;
		private readonly Stack<System.Drawing.Bitmap> m_pUndoSteps = new Stack<System.Drawing.Bitmap>();
		private readonly Stack<System.Drawing.Bitmap> m_pRedoSteps = new Stack<System.Drawing.Bitmap>();

		/// <summary>
		/// Turning it off clears the history.
		/// </summary>
		public bool UndoRedoEnabled
		{
			get
			{
				return m_blnUndoRedoEnabled;
			}
			set
			{
				if (!value)
					ClearHistory();
				m_blnUndoRedoEnabled = value;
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

		public void ClearHistory()
		{
			Lock();
			try
			{
				foreach (System.Drawing.Bitmap step in m_pUndoSteps)
					step.Dispose();
				foreach (System.Drawing.Bitmap step in m_pRedoSteps)
					step.Dispose();
				m_pUndoSteps.Clear();
				m_pRedoSteps.Clear();
			}
			finally
			{
				Unlock();
			}
		}

		public void Undo()
		{
			Step(m_pUndoSteps, m_pRedoSteps, "There is no step to undo.");
		}

		public void Redo()
		{
			Step(m_pRedoSteps, m_pUndoSteps, "There is no step to redo.");
		}

		private void Step(Stack<System.Drawing.Bitmap> from, Stack<System.Drawing.Bitmap> to, string nothingLeft)
		{
			Lock();
			try
			{
				if (from.Count == 0)
					throw new Exception(nothingLeft);
				to.Push(m_pGdiBitmap);
				m_pGdiBitmap = from.Pop();
			}
			finally
			{
				Unlock();
			}
			OnChanged(new BitmapChangedEventArgs());
		}

		/// <summary>
		/// Disposes the pixels being replaced, or keeps them as an undo step when a change replaces
		/// them while the history is on.
		/// </summary>
		private void RetireGdiBitmap(bool replaced)
		{
			if (!replaced || !m_blnUndoRedoEnabled)
			{
				m_pGdiBitmap.Dispose();
				return;
			}
			m_pUndoSteps.Push(m_pGdiBitmap);
			foreach (System.Drawing.Bitmap step in m_pRedoSteps)
				step.Dispose();
			m_pRedoSteps.Clear();
		}
	}
}
