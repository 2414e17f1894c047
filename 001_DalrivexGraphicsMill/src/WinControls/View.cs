namespace Dalrivex.GraphicsMill.WinControls
{
	/// <summary>
	/// How a ThumbnailListView shows its items. Details and Thumbnails are other spellings of
	/// Detailed and Thumbnail.
	/// </summary>
	public enum View
	{
		Thumbnail,
		LargeIcon,
		List,
		Detailed,
		Details = Detailed,
		Thumbnails = Thumbnail,
	}
}
