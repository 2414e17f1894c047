namespace Dalrivex.GraphicsMill.Transforms
{
	public abstract partial class BitmapTransform
	{
		/// <summary>
		/// Aborts a run that is still going.
		/// </summary>
		protected internal override void Dispose(bool disposing)
		{
			if (disposing)
				Abort();
			base.Dispose(disposing);
		}
	}
}
