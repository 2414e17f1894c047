using System.Collections.Generic;

namespace Dalrivex.GraphicsMill
{
	/// <summary>
	/// A channel of a pixel by its byte: for RGB First is blue and Third red, for CMYK Fourth is
	/// cyan and First black.
	/// </summary>
	public enum Channel
	{
		Alpha = -1,
		First = 0,
		Second = 1,
		Third = 2,
		Fourth = 3,
	}

	/// <summary>
	/// The last step of a pipeline that writes channels of the image as grayscale images, each
	/// to the writer set for it.
	/// </summary>
	public abstract class ChannelSplitter : Codecs.PipelineElement
	{
		private readonly Dictionary<Channel, Codecs.ImageWriter> m_pWriters = new Dictionary<Channel, Codecs.ImageWriter>();

		public Codecs.ImageWriter this[Channel channel]
		{
			get
			{
				return m_pWriters[channel];
			}
			set
			{
				m_pWriters[channel] = value;
			}
		}

		internal override Bitmap Process(Bitmap input)
		{
			foreach (KeyValuePair<Channel, Codecs.ImageWriter> pair in m_pWriters)
			{
				int index = pair.Key == Channel.Alpha ? input.Channels.AlphaIndex : (int)pair.Key;
				using (Bitmap channel = input.Channels[index])
					pair.Value.Process(channel);
			}
			return input;
		}
	}

	public class RgbChannelSplitter : ChannelSplitter
	{
	}

	public class CmykChannelSplitter : ChannelSplitter
	{
	}

	public class GrayscaleChannelSplitter : ChannelSplitter
	{
	}
}
