using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Globalization;
using System.IO;

namespace Dalrivex.GraphicsMill.Codecs
{
	/// <summary>
	/// Base of the Media Processor readers (QTReader, WMReader, DSReader), which read what
	/// QuickTime, Windows Media and DirectShow played. ffprobe (Debian's ffmpeg package) reads the
	/// file: its first video stream's frames, size and rate, its duration and its tags; the
	/// synchronised lyrics of an ID3v2 tag are read from the file itself. ffmpeg decodes the
	/// frames.
	/// </summary>
	public abstract class MediaProcessorReader : FormatReader, ITimeReader, IMediaProcessorMetadataReadSupport
	{
		private readonly string[] m_astrFormats;
		internal string m_strFileName;
		internal int m_intWidth;
		internal int m_intHeight;
		private double m_dblFrameRate;
		private double m_dblStartTime;
		private int m_intDuration;
		private MediaProcessorMetadataDictionary m_pMetadata;

		/// <summary>
		/// formats: the ffprobe format names that the reader takes, or null for any.
		/// </summary>
		internal MediaProcessorReader(string[] formats)
		{
			m_astrFormats = formats;
		}

		/// <summary>
		/// In hundredths of a second.
		/// </summary>
		public sealed override int Duration
		{
			get
			{
				return m_intDuration;
			}
		}

		/// <summary>
		/// Whole frames a second, rounded; 0 without video.
		/// </summary>
		public sealed override int FramesPerSecond
		{
			get
			{
				return (int)Math.Round(m_dblFrameRate);
			}
		}

		public MediaProcessorMetadataDictionary Metadata
		{
			get
			{
				return m_pMetadata;
			}
		}

		/// <summary>
		/// A file of a format that this reader does not take throws MediaUnsupportedException.
		/// </summary>
		internal override void _OpenReader(string fileName)
		{
			Dictionary<string, string> probe = _Probe(fileName);
			string[] formats = probe["format_name"].Split(',');
			if (m_astrFormats != null && !Array.Exists(m_astrFormats, delegate(string format) { return Array.IndexOf(formats, format) >= 0; }))
				throw new MediaUnsupportedException();

			_Info.Name = probe["format_long_name"];
			string value;
			m_intWidth = probe.TryGetValue("width", out value) ? int.Parse(value) : 0;
			m_intHeight = probe.TryGetValue("height", out value) ? int.Parse(value) : 0;
			_FrameCount = probe.TryGetValue("nb_read_packets", out value) ? int.Parse(value) : 0;
			m_dblFrameRate = 0;
			if (probe.TryGetValue("r_frame_rate", out value) && _FrameCount > 0)
			{
				string[] rate = value.Split('/');
				m_dblFrameRate = double.Parse(rate[0], CultureInfo.InvariantCulture) / double.Parse(rate[1], CultureInfo.InvariantCulture);
			}
			m_dblStartTime = probe.TryGetValue("start_time", out value) && value != "N/A" ? double.Parse(value, CultureInfo.InvariantCulture) : 0;
			m_intDuration = probe.TryGetValue("duration", out value) && value != "N/A" ? (int)(double.Parse(value, CultureInfo.InvariantCulture) * 100) : 0;

			m_pMetadata = new MediaProcessorMetadataDictionary();
			foreach (KeyValuePair<string, string> item in probe)
				if (item.Key.StartsWith("TAG:"))
					m_pMetadata._AddTag(item.Key.Substring(4), item.Value);
			ID3SynchronisedLyrics lyrics = ID3SynchronisedLyrics._Read(fileName);
			if (lyrics != null)
				m_pMetadata[MediaProcessorMetadataDictionary._Key("SYLT")] = lyrics;
			m_strFileName = fileName;
		}

		internal override void _OpenReader(Stream stream)
		{
			throw new NotSupportedException("The media readers open files by name.");
		}

		internal override void _CloseReader()
		{
			m_strFileName = null;
			m_pMetadata = null;
		}

		internal override void _LoadFrameParameters(Frame frame)
		{
			frame._Initialize(m_intWidth, m_intHeight, PixelFormat.Format24bppRgb, 96f, 96f);
		}

		internal override void _LoadFrameBitmap(Frame frame, Bitmap bitmap, int thumbnailWidth, int thumbnailHeight)
		{
			// The frame's own timestamp (-seek_timestamp: not counted from the file's start), from the
			// video stream's start, which may come after the sound's.
			double time = m_dblStartTime + frame._Index / m_dblFrameRate;
			bitmap._GdiBitmap = AviReader._DecodeFrame("-seek_timestamp 1 -ss " + time.ToString("0.000000", CultureInfo.InvariantCulture) + " -i \"" + m_strFileName + "\"");
		}

		/// <summary>
		/// What ffprobe tells of the file's format, tags ("TAG:title") and first video stream (its
		/// packets counted; "V" leaves out attached pictures, such as an MP3's cover); a file that
		/// ffprobe can't read throws MediaUnsupportedException.
		/// </summary>
		internal static Dictionary<string, string> _Probe(string fileName)
		{
			ProcessStartInfo info = new ProcessStartInfo("ffprobe", "-v error -select_streams V:0 -count_packets -show_entries stream=width,height,r_frame_rate,start_time,nb_read_packets:format=format_name,format_long_name,duration:format_tags -of default=noprint_wrappers=1 \"" + fileName + "\"");
			info.UseShellExecute = false;
			info.RedirectStandardOutput = true;
			Dictionary<string, string> probe = new Dictionary<string, string>();
			using (Process ffprobe = Process.Start(info))
			{
				string line;
				while ((line = ffprobe.StandardOutput.ReadLine()) != null)
					if (line.IndexOf('=') > 0)
						probe[line.Substring(0, line.IndexOf('='))] = line.Substring(line.IndexOf('=') + 1);
				ffprobe.WaitForExit();
				if (ffprobe.ExitCode != 0 || !probe.ContainsKey("format_name"))
					throw new MediaUnsupportedException();
			}
			return probe;
		}
	}
}
