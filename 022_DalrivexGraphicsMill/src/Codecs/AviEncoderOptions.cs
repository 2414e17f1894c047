/*
 * Encoder options for AVI output: the constructor tags its proxy with the AVI media format, and
 * ToFrame returns an empty AviFrame.
 */
namespace Dalrivex.GraphicsMill.Codecs
{
	public sealed class AviEncoderOptions : EncoderOptions
	{
		private protected EncoderOptionsProxy m_pProxy;

		public AviEncoderOptions()
		{
			EncoderOptionsProxy proxy = new EncoderOptionsProxy(this);
			m_pProxy = proxy;
			proxy._MediaFormat = MediaFormat.Avi;
		}

		public override Frame ToFrame() 
		{
			return new AviFrame();
		}
	}
}
