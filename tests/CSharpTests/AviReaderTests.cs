/*
 * Builds AVI files with the ffmpeg command-line tool, so ffmpeg must be on the PATH, and reads
 * them back with AviReader. The tests check how times and frame indices convert, that a reader
 * opened from a stream works on a temporary copy, what is refused, and how AviAudioManager cuts,
 * exports and joins PCM audio. Exported audio is checked by finding the data chunk inside the WAVE
 * bytes with DataOf. The temporary files are left in the temp folder.
 */
using System;
using System.Diagnostics;
using System.IO;
using Dalrivex.GraphicsMill.Codecs;
using Xunit;

namespace CSharpTests
{
	/// <summary>
	/// AviReader and AviAudioManager (022 with their halves): the rules of time, of streams and of
	/// cutting and joining audio, on AVI files that ffmpeg makes.
	/// </summary>
	public class AviReaderTests
	{
		/// <summary>
		/// A GUID file name in the temp folder, so that files made by different calls never
		/// collide.
		/// </summary>
		private static string TempFile(string extension)
		{
			return Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") + extension);
		}

		/// <summary>
		/// seconds of 32x16 red MPEG-4 video at the frame rate given, with a 440 Hz tone (16-bit mono
		/// at the sample rate given).
		/// </summary>
		private static string MakeAvi(string rate, int seconds, int sampleRate)
		{
			string fileName = TempFile(".avi");
			// lavfi makes a solid colour video and a sine tone of the same length. The rate is
			// passed through as written, so "30000/1001" gives exactly the NTSC rate. Video is
			// MPEG-4 and audio is 16-bit little-endian PCM.
			ProcessStartInfo info = new ProcessStartInfo("ffmpeg", string.Format("-v error -f lavfi -i color=c=red:s=32x16:r={0}:d={1} -f lavfi -i sine=frequency=440:sample_rate={2}:duration={1} -c:v mpeg4 -c:a pcm_s16le \"{3}\"", rate, seconds, sampleRate, fileName));
			info.UseShellExecute = false;
			// Waiting for exit ensures the file is complete before any reader opens it. ffmpeg's
			// exit code is not checked.
			Process.Start(info).WaitForExit();
			return fileName;
		}

		/// <summary>
		/// The data chunk of a WAVE file's bytes.
		/// </summary>
		private static byte[] DataOf(byte[] wave)
		{
			// A WAVE file starts with a 12-byte RIFF header, then the fmt chunk's id and its size
			// at offset 16, with its body starting at 20. With a 16-byte fmt body, the data id is
			// at 36, its length at 40 and the samples at 44. This only finds data placed directly
			// after fmt; the assertion catches any other layout.
			int at = 20 + BitConverter.ToInt32(wave, 16);
			Assert.Equal("data", System.Text.Encoding.ASCII.GetString(wave, at, 4));
			byte[] data = new byte[BitConverter.ToInt32(wave, at + 4)];
			Array.Copy(wave, at + 8, data, 0, data.Length);
			return data;
		}

		[Fact]
		public void TimesAreInMillisecondsAndDurationInHundredthsAtWholeFramesPerSecond()
		{
			// At 30000/1001 frames a second, 2 seconds give 60 frames, and the rate is reported as
			// a whole 30. Times use that rounded rate: 500 ms × 30 / 1000 gives frame 15, and
			// frame 15 maps back to exactly 500 ms. The true rate would give 14.985 frames and
			// 500.5 ms instead.
			using (AviReader reader = new AviReader(MakeAvi("30000/1001", 2, 8000)))
			{
				Assert.Equal(60, reader.FrameCount);
				Assert.Equal(30, reader.FramesPerSecond);
				Assert.Equal(200, reader.Duration);
				Assert.Equal(15, reader.TimeToFrameIndex(500));
				Assert.Equal(500, reader.FrameIndexToTime(15));
				Assert.Equal(32, reader.Width);
				Assert.Equal(16, reader.Height);
			}
		}

		[Fact]
		public void AReaderOpenedFromAStreamReadsFramesFromATemporaryFileThatCloseDeletes()
		{
			// The reader copies the stream to a temporary file, whose path is held in a private
			// field that is read here by reflection. One second at 10 frames a second gives 10
			// frames.
			using (FileStream stream = File.OpenRead(MakeAvi("10", 1, 8000)))
			using (AviReader reader = new AviReader(stream))
			{
				string copy = (string)typeof(AviReader).GetField("m_strTemporaryFile", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic).GetValue(reader);
				Assert.Equal(stream.Length, new FileInfo(copy).Length);
				Assert.Equal(10, reader.FrameCount);
				Dalrivex.GraphicsMill.Bitmap bitmap = new Dalrivex.GraphicsMill.Bitmap();
				reader.LoadFrame(9).GetBitmap(bitmap);
				System.Drawing.Color pixel = bitmap.ToGdiplusBitmap().GetPixel(5, 5);
				// MPEG-4 is lossy, so the last frame's red is checked within a small range rather
				// than exactly.
				Assert.InRange(pixel.R, 240, 255);
				Assert.InRange(pixel.G, 0, 15);
				Assert.Equal(1000, reader.AudioManager.GetDuration(0));
				// Close alone deletes the copy, before the using block disposes the reader.
				reader.Close();
				Assert.False(File.Exists(copy));
			}
		}

		[Fact]
		public void WhatIsNoAviNotOpenOrOfAnotherAudioFormatIsRefused()
		{
			// 100 zero bytes are not an AVI. A reader built with no file throws on any property
			// read.
			Assert.Throws<Dalrivex.GraphicsMill.MediaUnsupportedException>(() => new AviReader(new MemoryStream(new byte[100])));
			Assert.Throws<Dalrivex.GraphicsMill.Exception>(() => new AviReader().Width);
			using (AviReader reader = new AviReader(MakeAvi("10", 1, 8000)))
			{
				// The file has one audio stream, so index 1 is out of range.
				Assert.Throws<ArgumentOutOfRangeException>(() => reader.AudioManager.GetDuration(1));
				// An 11025 Hz stream cannot be appended to this 8000 Hz one; only matching formats
				// are joined.
				Assert.Throws<Dalrivex.GraphicsMill.Exception>(() => reader.AudioManager.AppendAudioStream(0, MakeAvi("10", 1, 11025), false));
			}
		}

		[Fact]
		public void AudioIsCutInWholeSamplesAndJoinedWithSilenceBetween()
		{
			// Mono 16-bit at 11025 Hz is 2 bytes × 11025 = 22050 bytes a second, so 2 seconds give
			// 44100 bytes.
			using (AviReader reader = new AviReader(MakeAvi("10", 2, 11025)))
			{
				AviAudioManager audio = reader.AudioManager;
				Assert.Equal(1, audio.GetChannelCount(0));
				Assert.Equal(16, audio.GetBitsPerSample(0));
				Assert.Equal(22050, audio.GetAverageBytesPerSecond(0));

				// 20 ms are 441 bytes: the part ends on a whole sample.
				MemoryStream part = new MemoryStream();
				// Starts at 1000 ms and takes 20 ms. The 441 bytes that 20 ms come to are rounded
				// down to 440, which is 220 two-byte samples.
				audio.ExportAudioStream(0, part, 1000, 20);
				Assert.Equal(440, DataOf(part.ToArray()).Length);

				string wave = TempFile(".wav");
				// Writes the whole stream to a WAVE file; GetAudioDuration reads back its length
				// of 2000 ms.
				audio.ExportAudioStream(0, wave);
				Assert.Equal(2000, AviAudioManager.GetAudioDuration(wave));
				byte[] whole = DataOf(File.ReadAllBytes(wave));

				// The whole stream, 250 ms of silence (5512 bytes), then the wave file's first 500 ms.
				int added = audio.AddAudioStream(audio, 0, false);
				// AddAudioStream copied stream 0 as a new stream and returned its index. The 250
				// ms gap is 5512.5 bytes, rounded down to 5512. The 500 ms taken from the wave
				// file are 11025 bytes, rounded down to 11024. So the silence starts at 44100 and
				// the appended audio at 44100 + 5512 = 49612.
				audio.AppendAudioStream(added, wave, 0, 500, 250, false);
				MemoryStream joined = new MemoryStream();
				audio.ExportAudioStream(added, joined);
				byte[] data = DataOf(joined.ToArray());
				Assert.Equal(44100 + 5512 + 11024, data.Length);
				// In 16-bit PCM, silence is zero bytes.
				Assert.Equal(new byte[5512], new ArraySegment<byte>(data, 44100, 5512));
				Assert.Equal(new ArraySegment<byte>(whole, 0, 11024), new ArraySegment<byte>(data, 49612, 11024));
			}
		}
	}
}
