using System.ComponentModel;

namespace Dalrivex.GraphicsMill.Codecs
{
	/// <summary>
	/// Reads QuickTime movies (Media Processor add-on). Its licence is looked up by
	/// QTReaderLicenseProvider.
	/// </summary>
	[LicenseProvider(typeof(Dalrivex.GraphicsMill.Licensing.QTReaderLicenseProvider))]
	public sealed partial class QTReader : MediaProcessorReader
	{
		public QTReader() : base(new string[] { "mov" })
		{
		}

		public QTReader(string fileName) : this()
		{
			Open(fileName);
		}

		public override object Clone()
		{
			return new QTReader();
		}
	}
}
