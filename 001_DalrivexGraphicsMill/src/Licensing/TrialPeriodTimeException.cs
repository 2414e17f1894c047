namespace Dalrivex.GraphicsMill.Licensing
{
	/// <summary>
	/// The trial period of a licence is over.
	/// </summary>
	public class TrialPeriodTimeException : Dalrivex.GraphicsMill.Exception
	{
		public TrialPeriodTimeException() : base("Evaluation time period has expired.")
		{
		}
	}
}
