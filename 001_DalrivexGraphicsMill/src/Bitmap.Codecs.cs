using System;
using System.IO;
using Dalrivex.GraphicsMill.Codecs;

namespace Dalrivex.GraphicsMill
{
	public partial class Bitmap
	{
		private void LoadFirstFrame(string fileName)
		{
			using (FormatReader reader = FormatManager.CreateFormatReader(fileName))
			using (IFrame frame = reader.LoadFrame(0))
				frame.GetBitmap(this);
		}

		/// <summary>
		/// Saves the bitmap in the format of the file name's extension.
		/// </summary>
		public void Save(string fileName)
		{
			using (FormatWriter writer = FormatManager.CreateFormatWriter(fileName))
				Save(writer, writer.GetEmptyFrame());
		}

		/// <summary>
		/// Saves the bitmap in the format of the options, with their settings.
		/// </summary>
		public void Save(string fileName, IEncoderOptions options)
		{
			if (fileName == null)
				throw new ArgumentNullException("fileName");
			if (options == null)
				throw new ArgumentNullException("options");
			using (FormatWriter writer = FormatManager.CreateFormatWriter(options.MediaFormat))
			{
				writer.Open(fileName);
				Save(writer, options.ToFrame());
			}
		}

		public void Save(Stream stream, IEncoderOptions options)
		{
			if (options == null)
				throw new ArgumentNullException("options");
			using (FormatWriter writer = FormatManager.CreateFormatWriter(options.MediaFormat))
			{
				writer.Open(stream);
				Save(writer, options.ToFrame());
			}
		}

		private void Save(FormatWriter writer, IFrame frame)
		{
			Lock();
			try
			{
				frame.SetBitmap(this);
				writer.AddFrame(frame);
				writer.Close();
			}
			finally
			{
				Unlock();
			}
		}

		/// <summary>
		/// A copy of a 1- or 4-bit bitmap, byte for byte: GDI+ (libgdiplus) clones those formats
		/// with stray pixels.
		/// </summary>
		private static System.Drawing.Bitmap CopyBits(System.Drawing.Bitmap source)
		{
			System.Drawing.Rectangle bounds = new System.Drawing.Rectangle(0, 0, source.Width, source.Height);
			System.Drawing.Bitmap result = new System.Drawing.Bitmap(source.Width, source.Height, source.PixelFormat);
			result.Palette = source.Palette;
			System.Drawing.Imaging.BitmapData input = source.LockBits(bounds, System.Drawing.Imaging.ImageLockMode.ReadOnly, source.PixelFormat);
			System.Drawing.Imaging.BitmapData output = result.LockBits(bounds, System.Drawing.Imaging.ImageLockMode.WriteOnly, source.PixelFormat);
			byte[] bytes = new byte[input.Stride * source.Height];
			System.Runtime.InteropServices.Marshal.Copy(input.Scan0, bytes, 0, bytes.Length);
			System.Runtime.InteropServices.Marshal.Copy(bytes, 0, output.Scan0, bytes.Length);
			source.UnlockBits(input);
			result.UnlockBits(output);
			return result;
		}

		/// <summary>
		/// Takes the pixels of source, which is left empty.
		/// </summary>
		internal void _TakePixels(Bitmap source)
		{
			_GdiBitmap = source.m_pGdiBitmap;
			source.m_pGdiBitmap = null;
		}
	}
}
