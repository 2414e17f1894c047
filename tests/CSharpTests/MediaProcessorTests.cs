/*
 * These tests build media files with an external ffmpeg process in a shared temp folder, then pass
 * them to the readers. Make names each output with a GUID, so tests never share a file. It waits
 * for ffmpeg to exit before handing the path back. MakeVideo adds a short clip whose frames can be
 * told apart by their red level, which the DirectShow reader test uses to check frame order. The
 * lyrics test puts its own tag bytes in front of ffmpeg's audio.
 */
using System;
using System.Diagnostics;
using System.IO;
using System.Linq;
using Dalrivex.GraphicsMill;
using Dalrivex.GraphicsMill.Codecs;
using Xunit;

namespace CSharpTests
{
	/// <summary>
	/// The Media Processor readers (002): which reader takes which file, the forward-only reader,
	/// ID3 lyrics and the ASF indexer's refusal, on files that ffmpeg makes.
	/// </summary>
	public class MediaProcessorTests
	{
		/// <summary>
		/// Created once for the class. CreateDirectory returns the existing folder if an earlier
		/// run left it.
		/// </summary>
		private static readonly string s_strFolder = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "MediaProcessorTests")).FullName;

		/// <summary>
		/// ffmpeg's output (the extension picks the container) of its arguments before it.
		/// </summary>
		private static string Make(string arguments, string extension)
		{
			string fileName = Path.Combine(s_strFolder, Guid.NewGuid().ToString("N") + extension);
			// The output path comes last and is quoted, so ffmpeg chooses the container from its
			// extension. "-v error" keeps its console output to errors.
			ProcessStartInfo info = new ProcessStartInfo("ffmpeg", "-v error " + arguments + " \"" + fileName + "\"");
			info.UseShellExecute = false;
			// Waiting for exit ensures the file is complete before a reader opens it.
			Process.Start(info).WaitForExit();
			return fileName;
		}

		/// <summary>
		/// Three frames, frame n of red n * 100.
		/// </summary>
		private static string MakeVideo(string extension)
		{
			// At 10 frames per second, 0.3 seconds gives 3 frames. The red expression gives red
			// levels of 0, 100 and 200.
			return Make("-f lavfi -i \"color=c=black:s=16x16:r=10:d=0.3,geq=r='N*100':g=0:b=0\" -c:v mpeg4 -q:v 2", extension);
		}

		[Fact]
		public void EachReaderTakesItsFormatsAndTheManagerPicksByFormat()
		{
			// Each reader refuses a container outside its own formats, while the manager routes
			// each file to the reader that takes it.
			Assert.Throws<MediaUnsupportedException>(() => new QTReader(MakeVideo(".avi")));
			Assert.Throws<MediaUnsupportedException>(() => new WMReader(MakeVideo(".mov")));
			Assert.IsType<QTReader>(MediaFormatManager.CreateFormatReader(MakeVideo(".mov")));
			Assert.IsType<WMReader>(MediaFormatManager.CreateFormatReader(Make("-f lavfi -i sine=duration=1", ".mp3")));
			Assert.IsType<DSReader>(MediaFormatManager.CreateFormatReader(MakeVideo(".avi")));
			string text = Path.Combine(s_strFolder, "not media.txt");
			File.WriteAllText(text, "not media");
			// A text file matches no reader, so the manager throws too.
			Assert.Throws<MediaUnsupportedException>(() => MediaFormatManager.CreateFormatReader(text));
		}

		[Fact]
		public void TheDirectShowReaderStepsForwardToTheEndAndResetsToTheStart()
		{
			using (DSReader reader = new DSReader(MakeVideo(".mov")))
			{
				Assert.Equal(3, reader.FrameCount);
				// No frame is current before the first MoveNext, so loading one fails.
				Assert.Throws<Dalrivex.GraphicsMill.Exception>(() => reader.LoadFrame(0).GetBitmap(new Bitmap()));
				int[] reds = new int[3];
				for (int i = 0; i < 3; i++)
				{
					Assert.True(reader.MoveNext());
					Bitmap bitmap = new Bitmap();
					reader.LoadFrame(i).GetBitmap(bitmap);
					using (System.Drawing.Bitmap pixels = bitmap.ToGdiplusBitmap())
						reds[i] = pixels.GetPixel(8, 8).R;
				}
				Assert.False(reader.MoveNext());
				// Lossy mpeg4 shifts the levels a little, so each one is divided by 100 and
				// rounded. For example, 197 becomes 2.
				Assert.Equal(new[] { 0, 1, 2 }, reds.Select(red => (int)Math.Round(red / 100.0)).ToArray());
				reader.Reset();
				Assert.True(reader.MoveNext());
				Bitmap again = new Bitmap();
				// After Reset the first frame is current again, so its red should be near 0 rather
				// than 200.
				reader.LoadFrame(0).GetBitmap(again);
				using (System.Drawing.Bitmap pixels = again.ToGdiplusBitmap())
					Assert.True(pixels.GetPixel(8, 8).R < 50);
			}
		}

		[Fact]
		public void LyricsInUtf16CountingFramesAreReadAndOtherFilesHaveNone()
		{
			// A lyrics body with one entry. The trailing 40 is the timestamp the lyric is keyed
			// by, as the assertions below check.
			byte[] body = new byte[] { 1 }.Concat(System.Text.Encoding.ASCII.GetBytes("eng")).Concat(new byte[] { 1, 1, 0xFF, 0xFE, 0, 0 })
				.Concat(new byte[] { 0xFF, 0xFE }).Concat(System.Text.Encoding.Unicode.GetBytes("Ünë")).Concat(new byte[] { 0, 0, 0, 0, 0, 40 }).ToArray();
			// The frame header holds the body length in big-endian order, reversed from
			// BitConverter's little-endian bytes, then two flag bytes.
			byte[] frame = System.Text.Encoding.ASCII.GetBytes("SYLT").Concat(BitConverter.GetBytes(body.Length).Reverse()).Concat(new byte[] { 0, 0 }).Concat(body).ToArray();
			// ffmpeg is asked not to write an ID3v2 tag, so the tag added below is the only one in
			// the file.
			string audio = Make("-f lavfi -i sine=duration=1 -id3v2_version 0", ".mp3");
			string song = audio + ".lyrics.mp3";
			// The tag size is split into 7-bit parts. The frame here is 4 + 4 + 2 + 24 = 34 bytes,
			// written as 0 and 34.
			File.WriteAllBytes(song, new byte[] { 0x49, 0x44, 0x33, 3, 0, 0, 0, 0, (byte)(frame.Length >> 7), (byte)(frame.Length & 127) }.Concat(frame).Concat(File.ReadAllBytes(audio)).ToArray());

			using (WMReader reader = new WMReader(song))
			{
				// The same numeric key is used for the lookup here and the absence check on the
				// untouched file below.
				ID3SynchronisedLyrics lyrics = (ID3SynchronisedLyrics)reader.Metadata[1414289747L];
				Assert.Equal(ID3LyricsTimestampFormat.MpegFrames, lyrics.TimestampFormat);
				Assert.Equal(new object[] { 40L }, lyrics.Keys.Cast<object>().ToArray());
				Assert.Equal("Ünë", lyrics[40L]);
			}
			using (WMReader reader = new WMReader(audio))
				Assert.False(reader.Metadata.Contains(1414289747L));
		}

		[Fact]
		public void TheIndexerTakesOnlyAsfFiles()
		{
			string destination = Path.Combine(s_strFolder, Guid.NewGuid().ToString("N") + ".wmv");
			Assert.Throws<MediaUnsupportedException>(() => new AsfIndexer().Index(MakeVideo(".mov"), destination));
			// The refusal happens before anything is written to the destination.
			Assert.False(File.Exists(destination));
		}
	}
}
