namespace Dalrivex.GraphicsMill
{
	public partial class Bitmap
	{
		/// <summary>
		/// Saves the pixels in the format that the file name's extension names (ImageMagick writes
		/// it), with the colour profile embedded.
		/// </summary>
		public void Save(string fileName)
		{
			Lock();
			try
			{
				if (IsEmpty)
					throw new Exception("The bitmap is empty.");
				using (ImageMagick.MagickImage image = ToMagickImage())
				{
					if (m_pColorProfile != null)
						image.SetProfile(m_pColorProfile.MagickProfile);
					image.Write(fileName);
				}
			}
			catch (ImageMagick.MagickException e)
			{
				throw new Exception(e.Message, e);
			}
			finally
			{
				Unlock();
			}
		}
	}
}
