namespace Dalrivex.GraphicsMill
{
	/// <summary>
	/// Base of the exceptions that the library throws for its own failures.
	/// </summary>
	public class Exception : System.ApplicationException
	{
		public Exception(string message) : base(message)
		{
		}

		public Exception(string message, System.Exception innerException) : base(message, innerException)
		{
		}
	}

	/// <summary>
	/// Thrown (and handed to the Stopped event) when a running operation is aborted.
	/// </summary>
	public class OperationCancelledException : Exception
	{
		public OperationCancelledException() : base("The operation was cancelled.")
		{
		}
	}
}

namespace Dalrivex.GraphicsMill
{
	/// <summary>
	/// A failure that should not happen: an internal error or inconsistent input.
	/// </summary>
	public class UnexpectedException : Exception
	{
		public UnexpectedException(string message) : base(message)
		{
		}
	}
}
