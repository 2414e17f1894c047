using System.IO;

namespace Dalrivex.GraphicsMill
{
	public partial class Bitmap
	{
		/// <summary>
		/// Writes the image to a file in the format of the options; SwfEncoderOptions writes a Flash
		/// movie.
		/// </summary>
		public void Save(string fileName, Codecs.IEncoderOptions options)
		{
			Lock();
			try
			{
				using (FileStream stream = File.Create(fileName))
					Codecs.SwfWriter.Write(m_pGdiBitmap, stream, (Codecs.SwfEncoderOptions)options);
			}
			finally
			{
				Unlock();
			}
		}
	}
}
