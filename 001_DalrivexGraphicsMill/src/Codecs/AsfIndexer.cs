using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Globalization;
using System.IO;

namespace Dalrivex.GraphicsMill.Codecs
{
	/// <summary>
	/// Writes an indexed copy of an ASF (WMV, WMA) file, so that players can seek in it (Media
	/// Processor add-on). ffmpeg's ASF muxer copies the streams and writes the index.
	/// </summary>
	public class AsfIndexer
	{
		private bool m_bAborted;

		/// <summary>
		/// Raised as the copy goes on, in milliseconds of the file's duration.
		/// </summary>
		public event ProgressEventHandler Progress;

		/// <summary>
		/// Stops the indexing at the next progress report: Index deletes the copy and throws
		/// OperationCancelledException.
		/// </summary>
		public void Abort()
		{
			m_bAborted = true;
		}

		public void Index(string sourceFileName, string destinationFileName)
		{
			Dictionary<string, string> probe = MediaProcessorReader._Probe(sourceFileName);
			if (Array.IndexOf(probe["format_name"].Split(','), "asf") < 0)
				throw new MediaUnsupportedException();
			int maximum = (int)(double.Parse(probe["duration"], CultureInfo.InvariantCulture) * 1000);
			m_bAborted = false;
			if (!ReportProgress(0, maximum))
				throw new OperationCancelledException();

			ProcessStartInfo info = new ProcessStartInfo("ffmpeg", "-v error -y -i \"" + sourceFileName + "\" -map 0 -c copy -f asf -progress pipe:1 \"" + destinationFileName + "\"");
			info.UseShellExecute = false;
			info.RedirectStandardOutput = true;
			using (Process ffmpeg = Process.Start(info))
			{
				int current = 0;
				long microseconds;
				string line;
				while ((line = ffmpeg.StandardOutput.ReadLine()) != null)
				{
					if (line.StartsWith("out_time_us=") && long.TryParse(line.Substring(12), out microseconds))
						current = (int)Math.Max(0, Math.Min(maximum, microseconds / 1000));
					else if (line.StartsWith("progress=") && !ReportProgress(line == "progress=end" ? maximum : current, maximum))
					{
						try
						{
							if (!ffmpeg.HasExited)
								ffmpeg.Kill();
						}
						catch (System.ComponentModel.Win32Exception)
						{
							// It ended between the two calls.
						}
						ffmpeg.WaitForExit();
						File.Delete(destinationFileName);
						throw new OperationCancelledException();
					}
				}
				ffmpeg.WaitForExit();
				if (ffmpeg.ExitCode != 0)
					throw new MediaCorruptedException();
			}
		}

		/// <summary>
		/// Raises Progress; false once aborted.
		/// </summary>
		private bool ReportProgress(int current, int maximum)
		{
			if (Progress != null)
				Progress(this, new ProgressEventArgs(current, maximum));
			return !m_bAborted;
		}
	}
}
