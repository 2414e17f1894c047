using System;
using System.Collections.Generic;
using System.IO;
using System.Text;

namespace Dalrivex.GraphicsMill.Codecs
{
	/// <summary>
	/// The half of AviAudioManager that 022_DalrivexGraphicsMill/src/Codecs/AviAudioManager.cs
	/// leaves out: the audio streams (AviAudioTrack) of an AVI file, or added to the manager from
	/// another manager or an audio file (WAVE, or the first audio stream of an AVI). Times are in
	/// milliseconds; a duration of 0 means to the end of the stream.
	/// </summary>
	public sealed partial class AviAudioManager
	{
		private readonly List<AviAudioTrack> m_pTracks = new List<AviAudioTrack>();

		internal AviAudioManager(List<AviAudioTrack> tracks)
		{
			m_pTracks.AddRange(tracks);
		}

		public static int GetAudioDuration(string fileName, int streamIndex)
		{
			return new AviAudioManager(new AviFile(fileName).AudioTracks)._GetDuration(streamIndex);
		}

		public static int GetAudioDuration(Stream stream, int streamIndex)
		{
			return new AviAudioManager(new AviFile(stream).AudioTracks)._GetDuration(streamIndex);
		}

		internal int _AudioStreamCount
		{
			get
			{
				return m_pTracks.Count;
			}
		}

		internal int _GetChannelCount(int streamIndex)
		{
			AviAudioTrack track = GetTrack(streamIndex);
			return track.Format == null ? 0 : BitConverter.ToUInt16(track.Format, 2);
		}

		internal int _GetBitsPerSample(int streamIndex)
		{
			AviAudioTrack track = GetTrack(streamIndex);
			return track.Format == null ? 0 : BitConverter.ToUInt16(track.Format, 14);
		}

		internal int _GetAverageBytesPerSecond(int streamIndex)
		{
			return GetTrack(streamIndex).AverageBytesPerSecond;
		}

		internal int _GetDuration(int streamIndex)
		{
			AviAudioTrack track = GetTrack(streamIndex);
			return track.AverageBytesPerSecond == 0 ? 0 : (int)(track.Length * 1000 / track.AverageBytesPerSecond);
		}

		internal int _AddAudioStream(AviAudioManager manager, int sourceAudioStreamIndex, int sourceOffset, int duration, bool cutToVideoDuration)
		{
			if (manager == null)
				throw new ArgumentNullException("manager");
			AviAudioTrack track = new AviAudioTrack(null);
			track.Data = new byte[0];
			Append(track, manager.GetTrack(sourceAudioStreamIndex), sourceOffset, duration, 0, cutToVideoDuration);
			m_pTracks.Add(track);
			return m_pTracks.Count - 1;
		}

		internal int _AddAudioStream(Stream stream, int sourceOffset, int duration, bool cutToVideoDuration)
		{
			return _AddAudioStream(new AviAudioManager(new AviFile(stream).AudioTracks), 0, sourceOffset, duration, cutToVideoDuration);
		}

		internal int _AddAudioStream(string fileName, int sourceOffset, int duration, bool cutToVideoDuration)
		{
			return _AddAudioStream(new AviAudioManager(new AviFile(fileName).AudioTracks), 0, sourceOffset, duration, cutToVideoDuration);
		}

		/// <summary>
		/// An empty stream, which takes the format of the first audio appended to it.
		/// </summary>
		internal int _AddAudioStream()
		{
			AviAudioTrack track = new AviAudioTrack(null);
			track.Data = new byte[0];
			m_pTracks.Add(track);
			return m_pTracks.Count - 1;
		}

		internal void _AppendAudioStream(int streamIndex, AviAudioManager manager, int sourceAudioStreamIndex, int sourceOffset, int duration, int destinationOffset, bool cutToVideoDuration)
		{
			if (manager == null)
				throw new ArgumentNullException("manager");
			Append(GetTrack(streamIndex), manager.GetTrack(sourceAudioStreamIndex), sourceOffset, duration, destinationOffset, cutToVideoDuration);
		}

		internal void _AppendAudioStream(int streamIndex, Stream stream, int sourceOffset, int duration, int destinationOffset, bool cutToVideoDuration)
		{
			_AppendAudioStream(streamIndex, new AviAudioManager(new AviFile(stream).AudioTracks), 0, sourceOffset, duration, destinationOffset, cutToVideoDuration);
		}

		internal void _AppendAudioStream(int streamIndex, string fileName, int sourceOffset, int duration, int destinationOffset, bool cutToVideoDuration)
		{
			_AppendAudioStream(streamIndex, new AviAudioManager(new AviFile(fileName).AudioTracks), 0, sourceOffset, duration, destinationOffset, cutToVideoDuration);
		}

		/// <summary>
		/// Writes the part of the stream as a WAVE file: its format and its data, as they are.
		/// </summary>
		internal void _ExportAudioStream(int streamIndex, Stream stream, int sourceOffset, int duration)
		{
			if (stream == null)
				throw new ArgumentNullException("stream");
			AviAudioTrack track = GetTrack(streamIndex);
			if (track.Format == null)
				throw new Exception("The audio stream is empty.");
			byte[] data = Cut(track, sourceOffset, duration);
			int formatSize = track.Format.Length + (track.Format.Length & 1);
			BinaryWriter writer = new BinaryWriter(stream, Encoding.ASCII);
			writer.Write("RIFF".ToCharArray());
			writer.Write(4 + 8 + formatSize + 8 + data.Length + (data.Length & 1));
			writer.Write("WAVEfmt ".ToCharArray());
			writer.Write(track.Format.Length);
			writer.Write(track.Format);
			writer.Write(new byte[formatSize - track.Format.Length]);
			writer.Write("data".ToCharArray());
			writer.Write(data.Length);
			writer.Write(data);
			writer.Write(new byte[data.Length & 1]);
			writer.Flush();
		}

		internal void _ExportAudioStream(int streamIndex, string fileName, int sourceOffset, int duration)
		{
			using (FileStream stream = File.Create(fileName))
				_ExportAudioStream(streamIndex, stream, sourceOffset, duration);
		}

		/// <summary>
		/// Whether a writer cuts the stream where its video ends.
		/// </summary>
		internal bool _CutToVideoDuration(int streamIndex)
		{
			return GetTrack(streamIndex).CutToVideoDuration;
		}

		private AviAudioTrack GetTrack(int streamIndex)
		{
			if (streamIndex < 0 || streamIndex >= m_pTracks.Count)
				throw new ArgumentOutOfRangeException("streamIndex");
			return m_pTracks[streamIndex];
		}

		/// <summary>
		/// Puts the source's part after the track's end, destinationOffset milliseconds of silence
		/// later. The track keeps its own format, which the source must share.
		/// </summary>
		private static void Append(AviAudioTrack track, AviAudioTrack source, int sourceOffset, int duration, int destinationOffset, bool cutToVideoDuration)
		{
			if (track.Format == null)
				track.Format = source.Format;
			else if (Convert.ToBase64String(track.Format) != Convert.ToBase64String(source.Format))
				throw new Exception("The audio streams have different formats.");
			byte[] added = Cut(source, sourceOffset, duration);
			MemoryStream data = new MemoryStream();
			data.Write(track.ReadData(), 0, (int)track.Length);
			byte[] silence = new byte[ToBytes(track, destinationOffset)];
			if (BitConverter.ToUInt16(track.Format, 14) == 8)
				for (int i = 0; i < silence.Length; i++)
					silence[i] = 128;
			data.Write(silence, 0, silence.Length);
			data.Write(added, 0, added.Length);
			track.Data = data.ToArray();
			track.CutToVideoDuration = cutToVideoDuration;
		}

		/// <summary>
		/// The data from sourceOffset for duration (0: to the end), in whole blocks.
		/// </summary>
		private static byte[] Cut(AviAudioTrack track, int sourceOffset, int duration)
		{
			if (sourceOffset < 0)
				throw new ArgumentOutOfRangeException("sourceOffset");
			if (duration < 0)
				throw new ArgumentOutOfRangeException("duration");
			byte[] data = track.ReadData();
			int start = (int)Math.Min(data.Length, ToBytes(track, sourceOffset));
			int count = duration == 0 ? data.Length - start : (int)Math.Min(data.Length - start, ToBytes(track, duration));
			byte[] result = new byte[count];
			Array.Copy(data, start, result, 0, count);
			return result;
		}

		private static long ToBytes(AviAudioTrack track, int time)
		{
			long bytes = (long)time * track.AverageBytesPerSecond / 1000;
			return track.BlockAlign == 0 ? bytes : bytes - bytes % track.BlockAlign;
		}
	}
}
