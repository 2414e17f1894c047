namespace Dalrivex.GraphicsMill
{
	public delegate void ErrorEventHandler(object sender, ErrorEventArgs e);

	/// <summary>
	/// Tells how an operation stopped: Exception is null when it succeeded.
	/// </summary>
	public class ErrorEventArgs : System.EventArgs
	{
		private readonly System.Exception m_pException;

		public ErrorEventArgs(System.Exception exception)
		{
			m_pException = exception;
		}

		public System.Exception Exception
		{
			get
			{
				return m_pException;
			}
		}
	}
}
