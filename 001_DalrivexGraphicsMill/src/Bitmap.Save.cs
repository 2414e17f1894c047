using System;
using System.IO;
using System.Text;

namespace Dalrivex.GraphicsMill
{
	public partial class Bitmap
	{
		/// <summary>
		/// Saves the pixels and their resolution as a PNG file. GDI+ encodes the pixels; libgdiplus
		/// writes no resolution, so the pHYs chunk that holds it is added here.
		/// </summary>
		public void Save(string fileName)
		{
			if (fileName == null)
				throw new ArgumentNullException("fileName");

			Lock();
			try
			{
				if (m_pGdiBitmap == null)
					throw new Exception("The bitmap is empty.");
				using (MemoryStream stream = new MemoryStream())
				{
					m_pGdiBitmap.Save(stream, System.Drawing.Imaging.ImageFormat.Png);
					byte[] png = stream.ToArray();
					// The chunk goes right after the signature (8 bytes) and IHDR (25 bytes).
					using (FileStream file = File.Create(fileName))
					{
						file.Write(png, 0, 33);
						WritePhysChunk(file, m_pGdiBitmap.HorizontalResolution, m_pGdiBitmap.VerticalResolution);
						file.Write(png, 33, png.Length - 33);
					}
				}
			}
			finally
			{
				Unlock();
			}
		}

		/// <summary>
		/// pHYs: pixels per metre on each axis, big-endian, then unit 1 (metre), then the CRC of the
		/// type and data.
		/// </summary>
		private static void WritePhysChunk(Stream stream, float horizontalResolution, float verticalResolution)
		{
			byte[] chunk = new byte[4 + 4 + 9 + 4];
			chunk[3] = 9;
			Encoding.ASCII.GetBytes("pHYs", 0, 4, chunk, 4);
			PutUInt32(chunk, 8, (uint)Math.Round(horizontalResolution / 0.0254));
			PutUInt32(chunk, 12, (uint)Math.Round(verticalResolution / 0.0254));
			chunk[16] = 1;
			uint crc = 0xFFFFFFFF;
			for (int i = 4; i < 17; i++)
			{
				crc ^= chunk[i];
				for (int bit = 0; bit < 8; bit++)
					crc = (crc & 1) != 0 ? 0xEDB88320 ^ (crc >> 1) : crc >> 1;
			}
			PutUInt32(chunk, 17, ~crc);
			stream.Write(chunk, 0, chunk.Length);
		}

		private static void PutUInt32(byte[] buffer, int offset, uint value)
		{
			buffer[offset] = (byte)(value >> 24);
			buffer[offset + 1] = (byte)(value >> 16);
			buffer[offset + 2] = (byte)(value >> 8);
			buffer[offset + 3] = (byte)value;
		}
	}
}
