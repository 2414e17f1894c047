/*
 * Describes the video compressors available for AVI encoding. A static constructor loads the
 * library module and then fills a shared array of installed compressors, which
 * InstalledVideoCompressors returns. Instances can only be created inside this class, because the
 * constructor is private. Each instance exposes read-only capability fields. The public constants
 * are int handler codes named for known compressors.
 */
using System;

namespace Dalrivex.GraphicsMill.Codecs
{
	public
	sealed partial class AviCompressor
	{
		/// <summary>
		/// Returns the static array itself, not a copy, so a change a caller makes to its elements
		/// is seen by every later caller.
		/// </summary>
		public static AviCompressor[] InstalledVideoCompressors
		{
			get
			{
				return s_pVideoCodecs;
			}
		}

		/// <summary>
		/// Converts the format string with FourccToHandler, then looks up the compressor by the
		/// resulting int handler.
		/// </summary>
		public static AviCompressor GetVideoCompressor(string format)
		{
			return GetVideoCompressor(FourccToHandler(format));
		}

		private static AviCompressor[] s_pVideoCodecs;

		/// <summary>
		/// The module is loaded first, so UpdateInstalledCompressors runs with it in place, once
		/// per process, before any static member is used.
		/// </summary>
		static AviCompressor()
		{
			AviProcessorLibraryModule.GetInstance();
			UpdateInstalledCompressors();
		}

		/// <summary>
		/// None of these fields has a setter, so a compressor's reported capabilities stay fixed
		/// once the class has built it.
		/// </summary>
		private int m_intDefaultFramesPerSecond;
		private bool m_bSupportsQuality;
		private int m_intDefaultQuality;
		private string m_pDescription;
		private string m_pDriverName;
		private int m_intCompressorHandler;
		private bool m_bSupportsEncoding;
		private int m_intVersion;

		/// <summary>
		/// Private, so only code inside this class can create compressors.
		/// </summary>
		private AviCompressor() {}

		public int DefaultFramesPerSecond
		{
			get
			{
				return m_intDefaultFramesPerSecond;
			}
		}

		public bool SupportsQuality
		{
			get
			{
				return m_bSupportsQuality;
			}
		}

		public int DefaultQuality
		{
			get
			{
				return m_intDefaultQuality;
			}
		}

		public string Description
		{
			get
			{
				return m_pDescription;
			}
		}

		public string DriverName
		{
			get
			{
				return m_pDriverName;
			}
		}

		public int CompressorHandler
		{
			get
			{
				return m_intCompressorHandler;
			}
		}

		public bool SupportsEncoding
		{
			get
			{
				return m_bSupportsEncoding;
			}
		}

		public int Version
		{
			get
			{
				return m_intVersion;
			}
		}

		public const
		int Uncompressed = 541215044; //'DIB '

		public const
		int Cinepak = 1684633187; //'cvid'

		public const
		int MSRle = 1162629709; //'M','R','L','E'

		public const
		int MSVideo1 = 1129730893; //'M','S','V','C'

		public const
		int MSH263 = 859189837; //'M','2','6','3'

		public const
		int MSH261 = 825635405; //'M','2','6','1'

		public const
		int IntelV25 = 808596553; //'I','4','2','0'

	    public const
		int IntelV32 = 842225225; //'I','V','3','2'

		public const
		int Indeo5 = 808801865; //'I','V','5','0'

	    public const
		int DivXMpg4L = 861292868; //'D','I','V','3'

	    public const
		int DivXMpg4F = 878070084; //'D','I','V','4'

	    public const
		int MSMpeg4v1 = 877088845; //'M','P','G','4'

		public const
		int MSMpeg4v2 = 842289229; //'M','P','4','2'

		public const
		int DivXPro5 = 1482049860; //'D','I','V','X'

		public const
		int LeadMJpeg = 1145128268; //'L','E','A','D'

		public const
		int XvidMpeg4 = 1145656920; //'X','V','I','D'

		public const
		int MSMpeg4v3 = 859066445; //'M','P','4','3'

		public const
		int IntelYuv = 1448433993; //'I','Y','U','V'

		public const
		int IntelV45 = 825513545; //'I','V','4','1'
		public const
		int HuffYuv = 1431914056; //'H','F','Y','U'
	}
}
