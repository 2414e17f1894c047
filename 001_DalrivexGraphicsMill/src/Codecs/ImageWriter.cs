using System.IO;

namespace Dalrivex.GraphicsMill.Codecs
{
	/// <summary>
	/// The last step of a pipeline: writes the image it gets to a stream or a file.
	/// </summary>
	public class ImageWriter : PipelineElement
	{
		private readonly Stream m_pStream;
		private readonly bool m_blnOwnsStream;
		private readonly WriterSettings m_pSettings;

		private ImageWriter(Stream stream, bool ownsStream, WriterSettings settings)
		{
			m_pStream = stream;
			m_blnOwnsStream = ownsStream;
			m_pSettings = settings;
		}

		public static ImageWriter Create(Stream stream, WriterSettings settings)
		{
			return new ImageWriter(stream, false, settings);
		}

		public static ImageWriter Create(string fileName, WriterSettings settings)
		{
			return new ImageWriter(new FileStream(fileName, FileMode.Create), true, settings);
		}

		internal override Bitmap Process(Bitmap input)
		{
			input.Save(m_pStream, m_pSettings);
			return input;
		}

		public override void Dispose()
		{
			if (m_blnOwnsStream)
				m_pStream.Dispose();
		}
	}
}
