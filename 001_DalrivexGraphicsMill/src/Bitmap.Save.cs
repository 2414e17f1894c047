using System;
using System.Drawing.Imaging;
using System.IO;

namespace Dalrivex.GraphicsMill
{
	public partial class Bitmap
	{
		/// <summary>
		/// Saves in the format that the file name's extension names.
		/// </summary>
		public void Save(string fileName)
		{
			if (fileName == null)
				throw new ArgumentNullException("fileName");
			ImageFormat format = FormatOfExtension(Path.GetExtension(fileName));
			Lock();
			try
			{
				if (m_pGdiBitmap == null)
					throw new Exception("The bitmap is empty.");
				m_pGdiBitmap.Save(fileName, format);
			}
			finally
			{
				Unlock();
			}
		}

		private static ImageFormat FormatOfExtension(string extension)
		{
			switch (extension.ToLowerInvariant())
			{
				case ".bmp":
					return ImageFormat.Bmp;
				case ".jpg":
				case ".jpeg":
				case ".jpe":
					return ImageFormat.Jpeg;
				case ".png":
					return ImageFormat.Png;
				case ".gif":
					return ImageFormat.Gif;
				case ".tif":
				case ".tiff":
					return ImageFormat.Tiff;
				default:
					throw new Exception("The file format is not supported.");
			}
		}
	}
}
