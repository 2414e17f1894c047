/*
 * Carries a progress report, Current steps done out of Maximum, stored as given without checks;
 * BitmapTransform raises one only when the whole percent changes.
 */
namespace Dalrivex.GraphicsMill
{
	public delegate void ProgressEventHandler(object sender, ProgressEventArgs e);

	public class ProgressEventArgs : System.EventArgs
	{
		private readonly int m_intCurrent;
		private readonly int m_intMaximum;

		public ProgressEventArgs(int current, int maximum)
		{
			m_intCurrent = current;
			m_intMaximum = maximum;
		}

		public int Current
		{
			get
			{
				return m_intCurrent;
			}
		}

		public int Maximum
		{
			get
			{
				return m_intMaximum;
			}
		}
	}
}
