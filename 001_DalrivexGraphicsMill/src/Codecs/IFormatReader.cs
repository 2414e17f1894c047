using System;

namespace Dalrivex.GraphicsMill.Codecs
{
	/// <summary>
	/// An open image file, as FormatManager.CreateFormatReader returns it.
	/// </summary>
	public interface IFormatReader : IDisposable
	{
		long MediaFormat
		{
			get;
		}

		string FormatDescription
		{
			get;
		}

		IFrame LoadFrame(int index);

		void Close();
	}
}
