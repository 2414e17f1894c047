namespace Dalrivex.GraphicsMill.Codecs
{
	public sealed partial class FormatManager
	{
		/// <summary>
		/// The formats that Bitmap.Save writes: those that load.
		/// </summary>
		public static string FilterStringForSave
		{
			get
			{
				return string.Join("|", s_aLoadFormats);
			}
		}
	}
}
