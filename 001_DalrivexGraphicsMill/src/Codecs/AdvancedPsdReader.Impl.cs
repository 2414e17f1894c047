using System.IO;

namespace Dalrivex.GraphicsMill.Codecs
{
	/// <summary>
	/// The half of AdvancedPsdReader that reads. Frame 0 is the merged image, frames from 1 up are
	/// the layers, bottom first. The layer records (names, bounds, visibility, text layers'
	/// settings) are parsed here (PsdFile); ImageMagick decodes the pixels. An add-on reader:
	/// FormatManager.LoadAddon(AdvancedPsdAddon.Instance) makes PSD files open by name.
	/// </summary>
	public sealed partial class AdvancedPsdReader : CustomFormatReader
	{
		private PsdFile m_pFile;
		private ImageMagick.MagickImageCollection m_pImages;

		public AdvancedPsdReader()
		{
			SetMediaFormat(Codecs.MediaFormat.Psd);
			SetFormatName("PSD");
			SetFormatDescription("Adobe Photoshop Files");
			SetFilterString("*.psd");
			SetDefaultExtension("psd");
			SetMimeType("image/vnd.adobe.photoshop");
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

		protected override CustomFrame GetEmptyFrame()
		{
			return new AdvancedPsdFrame();
		}

		protected override bool IsSupported(Stream stream)
		{
			byte[] header = new byte[6];
			int read = stream.Read(header, 0, header.Length);
			stream.Position -= read;
			return PsdFile.IsPsd(header);
		}

		protected override void OpenReader(string fileName)
		{
			m_pFile = new PsdFile(File.ReadAllBytes(fileName));
			SetFrameCount(m_pFile.Layers.Count);
		}

		protected override void OpenReader(Stream stream)
		{
			MemoryStream copy = new MemoryStream();
			stream.CopyTo(copy);
			m_pFile = new PsdFile(copy.ToArray());
			SetFrameCount(m_pFile.Layers.Count);
		}

		protected override void CloseReader()
		{
			m_pFile = null;
			if (m_pImages != null)
				m_pImages.Dispose();
			m_pImages = null;
		}

		protected override void LoadFrameParameters()
		{
			AdvancedPsdFrame frame = (AdvancedPsdFrame)GetLoadingFrame();
			PsdLayer layer = m_pFile.Layers[frame._Index];
			frame._Layer = layer;
			frame.InitializeCustomFrameTU(null, layer.Left, layer.Top, layer.Width, layer.Height, PixelFormat.Format32bppArgb, m_pFile.HorizontalResolution, m_pFile.VerticalResolution, null);
		}

		/// <summary>
		/// ImageMagick reads the file's images (the merged one, then each layer with pixels) once,
		/// at the first frame asked for.
		/// </summary>
		protected override void LoadFrameBitmap()
		{
			PsdLayer layer = m_pFile.Layers[GetLoadingFrame()._Index];
			if (layer.ImageIndex < 0)
				throw new Exception("The layer holds no pixels.");
			if (m_pImages == null)
			{
				MagickNative.EnsureLoaded();
				m_pImages = new ImageMagick.MagickImageCollection(m_pFile.Data, new ImageMagick.MagickReadSettings { Format = ImageMagick.MagickFormat.Psd });
			}
			ImageMagick.MagickImage image = (ImageMagick.MagickImage)m_pImages[layer.ImageIndex];
			Bitmap bitmap = new Bitmap();
			bitmap.SetPixels(image, image.ColorSpace == ImageMagick.ColorSpace.CMYK ? ColorSpace.Cmyk : ColorSpace.Rgb, true);
			ImageMagick.IColorProfile profile = image.GetColorProfile();
			if (profile != null)
				bitmap.ColorProfile = new ColorProfile(profile.ToByteArray());
			SetLoadedBitmap(bitmap);
		}
	}
}
