using System;

namespace Dalrivex.GraphicsMill.Codecs
{
	/// <summary>
	/// An image file being written, as FormatManager.CreateFormatWriter returns it.
	/// </summary>
	public interface IFormatWriter : IDisposable
	{
		IFrame GetEmptyFrame();

		void AddFrame(IFrame frame);

		void Close();
	}
}
