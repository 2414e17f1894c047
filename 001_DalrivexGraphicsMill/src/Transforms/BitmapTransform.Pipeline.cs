namespace Dalrivex.GraphicsMill.Transforms
{
	public abstract partial class BitmapTransform : System.IDisposable
	{
		/// <summary>
		/// The transform as a pipeline step: a new bitmap from the input, keeping its colour
		/// space and profile.
		/// </summary>
		internal virtual Bitmap ApplyTo(Bitmap input)
		{
			Bitmap result = input.Clone();
			ApplyTransform(result);
			return result;
		}
	}
}
