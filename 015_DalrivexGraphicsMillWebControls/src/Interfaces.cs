namespace Dalrivex.GraphicsMill.WebControls
{
	/// <summary>
	/// Marks a control that the <see cref="BitmapViewer"/> accepts as its navigator.
	/// </summary>
	public interface INavigator
	{
	}

	/// <summary>
	/// Marks a control that handles the user's mouse input on a <see cref="BitmapViewer"/>.
	/// </summary>
	public interface IUserInputController
	{
	}

	/// <summary>
	/// Marks a control that the <see cref="BitmapViewer"/> accepts as its rubberband.
	/// </summary>
	public interface IRubberband
	{
	}

	/// <summary>
	/// How the <see cref="BitmapViewer"/> chooses its zoom.
	/// </summary>
	public enum ZoomMode
	{
		/// <summary>The zoom is the one set.</summary>
		None,
		/// <summary>The whole image fits the control.</summary>
		BestFit
	}

	/// <summary>
	/// How the user may resize a rectangle.
	/// </summary>
	public enum ResizeMode
	{
		/// <summary>Not at all.</summary>
		None,
		/// <summary>Freely.</summary>
		Arbitrary,
		/// <summary>Keeping the width to height proportion.</summary>
		Proportional
	}

	/// <summary>
	/// Marks a public page method that the client script may call through a <see cref="BitmapViewer"/>.
	/// </summary>
	[System.AttributeUsage(System.AttributeTargets.Method)]
	public sealed class RemoteScriptingMethodAttribute : System.Attribute
	{
	}

	/// <summary>
	/// A parameter or return type that the remote scripting can't pass.
	/// </summary>
	public class RemoteScriptingTypeNotSupportedException : Dalrivex.GraphicsMill.Exception
	{
		public RemoteScriptingTypeNotSupportedException(string message) : base(message)
		{
		}
	}

	/// <summary>
	/// A remote call with another number of arguments than the method takes.
	/// </summary>
	public class RemoteScriptingParameterCountException : Dalrivex.GraphicsMill.Exception
	{
		public RemoteScriptingParameterCountException(string message) : base(message)
		{
		}
	}

	/// <summary>
	/// A control that another control needs is not on the page.
	/// </summary>
	public class ControlNotFoundException : Dalrivex.GraphicsMill.Exception
	{
		public ControlNotFoundException(string message) : base(message)
		{
		}
	}
}
