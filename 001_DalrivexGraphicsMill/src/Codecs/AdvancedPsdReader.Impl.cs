using System.IO;

namespace Dalrivex.GraphicsMill.Codecs
{
	/// <summary>
	/// The half of AdvancedPsdReader that reads. Frame 0 is the merged image, frames from 1 up are
	/// the layers, bottom first. The layer records (names, bounds, visibility, text layers'
	/// settings) are parsed here (PsdFile); ImageMagick decodes the pixels. Files opened by name
	/// (FormatManager) stay with the library's PsdReader.
	/// </summary>
	public sealed partial class AdvancedPsdReader : FormatReader
	{
		private PsdFile m_pFile;
		private ImageMagick.MagickImageCollection m_pImages;

		public AdvancedPsdReader()
		{
			_Info.MediaFormat = Codecs.MediaFormat.Psd;
			_Info.Name = "PSD";
			_Info.Description = "Adobe Photoshop Files";
			_Info.FilterString = "*.psd";
		}

		public AdvancedPsdReader(string fileName) : this()
		{
			Open(fileName);
		}

		public override object Clone()
		{
			return new AdvancedPsdReader();
		}

		/// <summary>
		/// A text layer's frame is an AdvancedPsdTextFrame.
		/// </summary>
		protected internal override IFrame OnFrameLoad(int index)
		{
			AdvancedPsdFrame frame = m_pFile.Layers[index].Type == PsdFrameType.Text ? new AdvancedPsdTextFrame() : new AdvancedPsdFrame();
			frame._Attach(this, index);
			return frame;
		}

		internal override void _OpenReader(string fileName)
		{
			m_pFile = new PsdFile(File.ReadAllBytes(fileName));
			_FrameCount = m_pFile.Layers.Count;
		}

		internal override void _OpenReader(Stream stream)
		{
			MemoryStream copy = new MemoryStream();
			stream.CopyTo(copy);
			m_pFile = new PsdFile(copy.ToArray());
			_FrameCount = m_pFile.Layers.Count;
		}

		internal override void _CloseReader()
		{
			m_pFile = null;
			if (m_pImages != null)
				m_pImages.Dispose();
			m_pImages = null;
		}

		internal override void _LoadFrameParameters(Frame frame)
		{
			PsdLayer layer = m_pFile.Layers[frame._Index];
			((AdvancedPsdFrame)frame)._Layer = layer;
			frame._Initialize(layer.Width, layer.Height, PixelFormat.Format32bppArgb, m_pFile.HorizontalResolution, m_pFile.VerticalResolution);
		}

		/// <summary>
		/// ImageMagick reads the file's images (the merged one, then each layer with pixels) once,
		/// at the first frame asked for.
		/// </summary>
		internal override void _LoadFrameBitmap(Frame frame, Bitmap bitmap, int thumbnailWidth, int thumbnailHeight)
		{
			Lock();
			try
			{
				CheckOpened();
				PsdLayer layer = m_pFile.Layers[frame._Index];
				if (layer.ImageIndex < 0)
					throw new Exception("The layer holds no pixels.");
				if (m_pImages == null)
				{
					MagickNative.EnsureLoaded();
					m_pImages = new ImageMagick.MagickImageCollection(m_pFile.Data, new ImageMagick.MagickReadSettings { Format = ImageMagick.MagickFormat.Psd });
				}
				ImageMagick.MagickImage image = (ImageMagick.MagickImage)m_pImages[layer.ImageIndex];
				// A thumbnail is RGB, as resizing and drawing take RGB: CMYK inks are converted as
				// the viewer converts them (without colour management), and the alpha is kept.
				if (image.ColorSpace == ImageMagick.ColorSpace.CMYK && thumbnailWidth > 0)
					using (ImageMagick.MagickImage rgb = (ImageMagick.MagickImage)image.Clone())
					{
						rgb.ColorSpace = ImageMagick.ColorSpace.sRGB;
						bitmap.SetPixels(rgb, ColorSpace.Rgb, true);
					}
				else
					bitmap.SetPixels(image, image.ColorSpace == ImageMagick.ColorSpace.CMYK ? ColorSpace.Cmyk : ColorSpace.Rgb, true);
				if (m_pFile.HorizontalResolution > 0 && m_pFile.VerticalResolution > 0)
					bitmap._GdiBitmap.SetResolution(m_pFile.HorizontalResolution, m_pFile.VerticalResolution);
				ImageMagick.IColorProfile profile = image.GetColorProfile();
				bitmap.ColorProfile = profile == null ? null : new ColorProfile(profile.ToByteArray());
			}
			finally
			{
				Unlock();
			}
		}
	}
}
