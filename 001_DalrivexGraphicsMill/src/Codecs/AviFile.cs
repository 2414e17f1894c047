using System;
using System.Collections.Generic;
using System.IO;
using System.Text;

namespace Dalrivex.GraphicsMill.Codecs
{
	/// <summary>
	/// The RIFF structure of an AVI file, or of a WAVE file (one audio stream): the video stream's
	/// header and frame count, and each audio stream's format and data chunks. The chunks are read
	/// in the file's order, the headers (LIST hdrl) and then LIST movi of every RIFF in the file
	/// (large files go on in RIFF AVIX), so the index is not needed.
	/// </summary>
	internal sealed class AviFile
	{
		public string FileName;
		public int Width;
		public int Height;
		/// <summary>
		/// The video stream plays Rate frames in Scale seconds.
		/// </summary>
		public int Rate;
		public int Scale;
		public int CompressorHandler;
		public int Quality;
		public int FrameCount;
		/// <summary>
		/// The video chunks before the first that holds a frame (frames dropped at the start).
		/// </summary>
		public int EmptyChunksFirst;
		public readonly List<AviAudioTrack> AudioTracks = new List<AviAudioTrack>();

		/// <summary>
		/// Each stream's audio track by stream number (null for the others), and the video stream's
		/// number.
		/// </summary>
		private readonly List<AviAudioTrack> m_pStreams = new List<AviAudioTrack>();
		private int m_intVideoStream = -1;

		/// <summary>
		/// The audio data stays in the file, from which the tracks read it when asked.
		/// </summary>
		public AviFile(string fileName)
		{
			FileName = fileName;
			using (FileStream stream = File.OpenRead(fileName))
				Read(stream);
		}

		/// <summary>
		/// The audio data is read from the stream at once.
		/// </summary>
		public AviFile(Stream stream)
		{
			Read(stream);
			foreach (AviAudioTrack track in AudioTracks)
				track.Data = track.ReadChunks(stream);
		}

		private void Read(Stream stream)
		{
			BinaryReader reader = new BinaryReader(stream, Encoding.ASCII);
			while (stream.Position + 12 <= stream.Length)
			{
				string id = ReadFourCC(reader);
				uint size = reader.ReadUInt32();
				long end = stream.Position + size;
				string form = ReadFourCC(reader);
				if (id != "RIFF" || (form != "AVI " && form != "AVIX" && form != "WAVE"))
					break;
				ReadList(reader, Math.Min(end, stream.Length));
				stream.Position = end + (size & 1);
			}
			if (m_pStreams.Count == 0)
				throw new MediaUnsupportedException();
		}

		private void ReadList(BinaryReader reader, long end)
		{
			Stream stream = reader.BaseStream;
			while (stream.Position + 8 <= end)
			{
				string id = ReadFourCC(reader);
				uint size = reader.ReadUInt32();
				long next = stream.Position + size + (size & 1);
				if (id == "LIST")
				{
					ReadFourCC(reader);
					ReadList(reader, Math.Min(stream.Position - 4 + size, end));
				}
				else
					ReadChunk(reader, id, (int)size);
				stream.Position = next;
			}
		}

		private void ReadChunk(BinaryReader reader, string id, int size)
		{
			long offset = reader.BaseStream.Position;
			switch (id)
			{
				case "strh":
					string type = ReadFourCC(reader);
					AviAudioTrack track = null;
					if (type == "vids" && m_intVideoStream < 0)
					{
						m_intVideoStream = m_pStreams.Count;
						CompressorHandler = reader.ReadInt32();
						reader.ReadBytes(12);
						Scale = reader.ReadInt32();
						Rate = reader.ReadInt32();
						reader.ReadBytes(12);
						Quality = reader.ReadInt32();
					}
					else if (type == "auds")
					{
						track = new AviAudioTrack(FileName);
						AudioTracks.Add(track);
					}
					m_pStreams.Add(track);
					break;
				case "strf":
					if (m_pStreams.Count - 1 == m_intVideoStream)
					{
						reader.ReadInt32();
						Width = reader.ReadInt32();
						Height = Math.Abs(reader.ReadInt32());
					}
					else if (m_pStreams.Count > 0 && m_pStreams[m_pStreams.Count - 1] != null)
						m_pStreams[m_pStreams.Count - 1].Format = reader.ReadBytes(size);
					break;
				case "fmt ":
					AviAudioTrack wave = new AviAudioTrack(FileName);
					wave.Format = reader.ReadBytes(size);
					AudioTracks.Add(wave);
					m_pStreams.Add(wave);
					break;
				case "data":
					if (AudioTracks.Count > 0)
						AudioTracks[AudioTracks.Count - 1].AddChunk(offset, size);
					break;
				default:
					// Stream data: "00dc" is a compressed frame of stream 0, "01wb" audio of stream 1.
					int number;
					if (!int.TryParse(id.Substring(0, 2), out number) || number >= m_pStreams.Count)
						break;
					if (number == m_intVideoStream && (id.EndsWith("dc") || id.EndsWith("db")))
					{
						if (size == 0 && EmptyChunksFirst == FrameCount)
							EmptyChunksFirst++;
						FrameCount++;
					}
					else if (m_pStreams[number] != null && id.EndsWith("wb"))
						m_pStreams[number].AddChunk(offset, size);
					break;
			}
		}

		private static string ReadFourCC(BinaryReader reader)
		{
			return Encoding.ASCII.GetString(reader.ReadBytes(4));
		}
	}

	/// <summary>
	/// One audio stream: its format (a WAVEFORMATEX as the file holds it) and its data, either the
	/// chunks of a file or bytes in memory.
	/// </summary>
	internal sealed class AviAudioTrack
	{
		public byte[] Format;
		public byte[] Data;
		/// <summary>
		/// The writer of a stream that was added with cutToVideoDuration cuts it where the video ends.
		/// </summary>
		public bool CutToVideoDuration;
		private readonly string m_strFileName;
		private readonly List<long> m_pChunks = new List<long>();
		private long m_lngLength;

		public AviAudioTrack(string fileName)
		{
			m_strFileName = fileName;
		}

		/// <summary>
		/// Bytes of audio data.
		/// </summary>
		public long Length
		{
			get
			{
				return Data == null ? m_lngLength : Data.Length;
			}
		}

		/// <summary>
		/// Bytes a second, and bytes of one block (a sample of every channel): 0 without a format.
		/// </summary>
		public int AverageBytesPerSecond
		{
			get
			{
				return Format == null ? 0 : BitConverter.ToInt32(Format, 8);
			}
		}

		public int BlockAlign
		{
			get
			{
				return Format == null ? 0 : BitConverter.ToUInt16(Format, 12);
			}
		}

		public void AddChunk(long offset, int size)
		{
			m_pChunks.Add(offset);
			m_pChunks.Add(size);
			m_lngLength += size;
		}

		public byte[] ReadData()
		{
			if (Data != null)
				return Data;
			using (FileStream stream = File.OpenRead(m_strFileName))
				return ReadChunks(stream);
		}

		public byte[] ReadChunks(Stream stream)
		{
			MemoryStream data = new MemoryStream();
			BinaryReader reader = new BinaryReader(stream);
			for (int i = 0; i < m_pChunks.Count; i += 2)
			{
				stream.Position = m_pChunks[i];
				byte[] chunk = reader.ReadBytes((int)m_pChunks[i + 1]);
				data.Write(chunk, 0, chunk.Length);
			}
			return data.ToArray();
		}
	}
}
