using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Diagnostics;
using System.Text.RegularExpressions;

namespace Dalrivex.GraphicsMill.Codecs
{
	/// <summary>
	/// The half of AviCompressor that 022_DalrivexGraphicsMill/src/Codecs/AviCompressor.cs leaves
	/// out. Video for Windows and its compressors are not on Linux: the installed compressors are
	/// those of the FourCCs below whose encoder Debian's ffmpeg has, and AviWriter encodes with it.
	/// </summary>
	public sealed partial class AviCompressor
	{
		/// <summary>
		/// FourCC, ffmpeg's encoder with its options, description, and whether the encoder takes a
		/// quality.
		/// </summary>
		private static readonly string[,] s_aEncoders =
		{
			{ "DIB ", "rawvideo -pix_fmt bgr24", "Full Frames (Uncompressed)", "" },
			{ "IYUV", "rawvideo -pix_fmt yuv420p", "Intel IYUV", "" },
			{ "MSVC", "msvideo1", "Microsoft Video 1", "" },
			{ "cvid", "cinepak", "Cinepak", "" },
			{ "HFYU", "huffyuv", "Huffyuv", "" },
			{ "MJPG", "mjpeg", "Motion JPEG", "quality" },
			{ "MP42", "msmpeg4v2", "Microsoft MPEG-4 V2", "quality" },
			{ "MP43", "msmpeg4", "Microsoft MPEG-4 V3", "quality" },
			{ "DIVX", "mpeg4", "MPEG-4 (DivX)", "quality" },
			{ "XVID", "mpeg4", "MPEG-4 (Xvid)", "quality" },
			{ "FMP4", "mpeg4", "MPEG-4 (FFmpeg)", "quality" },
		};

		private string m_strEncoder;

		/// <summary>
		/// ffmpeg's encoder and its options (-c:v).
		/// </summary>
		internal string _Encoder
		{
			get
			{
				return m_strEncoder;
			}
		}

		/// <summary>
		/// The installed compressor of the handler (a FourCC, first character in the low byte), or
		/// null.
		/// </summary>
		public static AviCompressor GetVideoCompressor(int handler)
		{
			foreach (AviCompressor compressor in s_pVideoCodecs)
				if (compressor.m_intCompressorHandler == handler)
					return compressor;
			return null;
		}

		private static int FourccToHandler(string format)
		{
			if (format == null || format.Length != 4)
				throw new ArgumentException("A FourCC has four characters.", "format");
			return format[0] | format[1] << 8 | format[2] << 16 | format[3] << 24;
		}

		/// <summary>
		/// Asks ffmpeg for its encoders; without ffmpeg none is installed.
		/// </summary>
		private static void UpdateInstalledCompressors()
		{
			string encoders = "";
			try
			{
				ProcessStartInfo info = new ProcessStartInfo("ffmpeg", "-hide_banner -encoders");
				info.UseShellExecute = false;
				info.RedirectStandardOutput = true;
				using (Process ffmpeg = Process.Start(info))
				{
					encoders = ffmpeg.StandardOutput.ReadToEnd();
					ffmpeg.WaitForExit();
				}
			}
			catch (Win32Exception)
			{
			}

			List<AviCompressor> compressors = new List<AviCompressor>();
			for (int i = 0; i < s_aEncoders.GetLength(0); i++)
			{
				if (!Regex.IsMatch(encoders, "^ V\\S* " + s_aEncoders[i, 1].Split(' ')[0] + " ", RegexOptions.Multiline))
					continue;
				AviCompressor compressor = new AviCompressor();
				compressor.m_intCompressorHandler = FourccToHandler(s_aEncoders[i, 0]);
				compressor.m_strEncoder = s_aEncoders[i, 1];
				compressor.m_pDescription = s_aEncoders[i, 2];
				compressor.m_pDriverName = "ffmpeg " + s_aEncoders[i, 1].Split(' ')[0];
				compressor.m_bSupportsQuality = s_aEncoders[i, 3] != "";
				compressor.m_intDefaultQuality = compressor.m_bSupportsQuality ? 7500 : 0;
				compressor.m_intDefaultFramesPerSecond = 15;
				compressor.m_bSupportsEncoding = true;
				compressors.Add(compressor);
			}
			s_pVideoCodecs = compressors.ToArray();
		}
	}
}
