/*
 * Writes small AVI files with AviWriter and reads them back with AviReader. The tests check the
 * intermediate frames each transition draws, how a frame of another size is placed, compressor
 * lookup, that settings lock once the writer is open, and that audio is cut to the video's length.
 * Every frame is black, white or a grey blend, so Column reads the green channel as the grey
 * level. Disposing the writer finishes the file before the reader opens it.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using Dalrivex.GraphicsMill.Codecs;
using Xunit;

namespace CSharpTests
{
	/// <summary>
	/// AviWriter (022 with its half): the frames that transitions put between two images, the frame
	/// size, the compressors and the audio cut to the video, read back with AviReader.
	/// </summary>
	public class AviWriterTests
	{
		private static string TempFile(string extension)
		{
			return Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") + extension);
		}

		private static AviFrame Solid(int width, int height, System.Drawing.Color color)
		{
			// Uses the 24-bit solid-colour helper of BitmapTransformTests.
			return new AviFrame(BitmapTransformTests.Solid(width, height, color));
		}

		/// <summary>
		/// An uncompressed 32x16 AVI at 10 frames a second: a black frame, then a white one after the
		/// transition's three intermediate frames.
		/// </summary>
		private static string WriteTransition(AviTransition transition)
		{
			// The transition and the intermediate count are set on the white frame, and they
			// control what is drawn between it and the black frame before it. So the file has
			// black, three intermediates and white: 5 frames. FramesPerSecond is set before Open,
			// because once the writer is open it can no longer be changed.
			string fileName = TempFile(".avi");
			using (AviWriter writer = new AviWriter())
			{
				writer.FramesPerSecond = 10;
				writer.Open(fileName);
				writer.AddFrame(Solid(32, 16, System.Drawing.Color.Black));
				AviFrame white = Solid(32, 16, System.Drawing.Color.White);
				white.Transition = transition;
				white.IntermediateFrameCount = 3;
				writer.AddFrame(white);
			}
			return fileName;
		}

		/// <summary>
		/// The grey levels of the frame's pixels in column x, top to bottom.
		/// </summary>
		private static int[] Column(AviReader reader, int frameIndex, int x)
		{
			Dalrivex.GraphicsMill.Bitmap bitmap = new Dalrivex.GraphicsMill.Bitmap();
			reader.LoadFrame(frameIndex).GetBitmap(bitmap);
			System.Drawing.Bitmap pixels = bitmap.ToGdiplusBitmap();
			int[] result = new int[pixels.Height];
			// Reads row by row down column x, so index y is the row.
			for (int y = 0; y < result.Length; y++)
				result[y] = pixels.GetPixel(x, y).G;
			return result;
		}

		[Fact]
		public void AnAlphaTransitionBlendsTheNextImageIn()
		{
			using (AviReader reader = new AviReader(WriteTransition(new AviAlphaTransition())))
			{
				// The three intermediates blend at 1/4, 2/4 and 3/4 of white. That gives 63.75,
				// 127.5 and 191.25, so each is checked within ±2 of the rounded value.
				Assert.Equal(5, reader.FrameCount);
				Assert.Equal(0, Column(reader, 0, 5)[5]);
				Assert.InRange(Column(reader, 1, 5)[5], 62, 66);
				Assert.InRange(Column(reader, 2, 5)[5], 126, 130);
				Assert.InRange(Column(reader, 3, 5)[5], 189, 193);
				Assert.Equal(255, Column(reader, 4, 5)[5]);
			}
		}

		[Fact]
		public void AStripesTransitionShowsTheNextImageStripeByStripeFromTheEdgesInOrTheMiddleOut()
		{
			// Two stripes of 8 rows; the middle intermediate frame shows half of each.
			using (AviReader reader = new AviReader(WriteTransition(new AviStripesTransition(AviStripesTransitionMode.HorizontalIn, 2))))
			{
				// In each 8-row stripe, the two rows at each edge are white and the four middle
				// rows still black. That is half of each stripe, filled in from its edges.
				Assert.Equal(new int[] { 255, 255, 0, 0, 0, 0, 255, 255, 255, 255, 0, 0, 0, 0, 255, 255 }, Column(reader, 2, 20));
			}
			using (AviReader reader = new AviReader(WriteTransition(new AviStripesTransition(AviStripesTransitionMode.HorizontalOut, 2))))
			{
				Assert.Equal(5, reader.FrameCount);
				// HorizontalOut is the reverse: the four middle rows of each stripe are white, and
				// the edges still black.
				Assert.Equal(new int[] { 0, 0, 255, 255, 255, 255, 0, 0, 0, 0, 255, 255, 255, 255, 0, 0 }, Column(reader, 2, 20));
			}
		}

		[Fact]
		public void ACustomTransitionWritesTheFramesThatItsHandlerDraws()
		{
			// Each intermediate frame shows a quarter more of the white image, from the left.
			List<string> calls = new List<string>();
			// The result bitmap starts as the black image. Intermediate frame i gets the white
			// image drawn across its left 8 × (i + 1) columns, which is 8, 16 and 24 for i = 0, 1
			// and 2.
			AviCustomTransition transition = new AviCustomTransition();
			transition.DrawTransition += delegate(object sender, AviDrawTransitionEventArgs e)
			{
				// Records each call's index and count, to show the handler runs once per
				// intermediate frame and in order.
				calls.Add(e.IntermediateFrameIndex + "/" + e.IntermediateFrameCount);
				e.NextBitmap.Draw(e.ResultBitmap, 0, 0, 8 * (e.IntermediateFrameIndex + 1), 16, Dalrivex.GraphicsMill.Transforms.CombineMode.Copy, 1f, Dalrivex.GraphicsMill.Transforms.InterpolationMode.Low);
			};
			using (AviReader reader = new AviReader(WriteTransition(transition)))
			{
				Assert.Equal(new string[] { "0/3", "1/3", "2/3" }, calls.ToArray());
				Assert.Equal(5, reader.FrameCount);
				// Frame 2 is intermediate 1, which is white up to column 15. Column 16 is still
				// black.
				Assert.Equal(255, Column(reader, 2, 15)[8]);
				Assert.Equal(0, Column(reader, 2, 16)[8]);
				Assert.Equal(255, Column(reader, 3, 23)[8]);
			}
		}

		[Fact]
		public void AFrameOfAnotherSizeIsStretchedOrPutAtTheTopLeftOnTheBackground()
		{
			// Runs once stretching the frame and once placing it unstretched. FramesPerSecond is
			// not set, so the default of 15 is asserted.
			foreach (bool resize in new bool[] { false, true })
			{
				string fileName = TempFile(".avi");
				using (AviWriter writer = new AviWriter())
				{
					writer.Width = 32;
					writer.Height = 16;
					writer.ResizeFrame = resize;
					writer.Open(fileName);
					writer.AddFrame(Solid(16, 8, System.Drawing.Color.White));
				}
				using (AviReader reader = new AviReader(fileName))
				{
					Assert.Equal(32, reader.Width);
					Assert.Equal(15, reader.FramesPerSecond);
					// (4,4) lies inside the 16 by 8 white frame, so it is white in both modes.
					Assert.Equal(255, Column(reader, 0, 4)[4]);
					// (20,12) is outside the 16 by 8 frame. It is white only when the frame is
					// stretched to 32 by 16, and black background otherwise.
					Assert.Equal(resize ? 255 : 0, Column(reader, 0, 20)[12]);
				}
			}
		}

		[Fact]
		public void TheCompressorsAreThoseThatFfmpegEncodesAndTheFileNamesTheOneUsed()
		{
			// The handler constant and its FourCC string give the very same compressor object.
			// Indeo5 is not available, so its lookup gives null.
			Assert.Same(AviCompressor.GetVideoCompressor(AviCompressor.MSVideo1), AviCompressor.GetVideoCompressor("MSVC"));
			Assert.Contains(AviCompressor.GetVideoCompressor("MJPG"), AviCompressor.InstalledVideoCompressors);
			Assert.Null(AviCompressor.GetVideoCompressor(AviCompressor.Indeo5));

			AviWriter refused = new AviWriter();
			refused.CompressorHandler = AviCompressor.Indeo5;
			// Open fails with a compressor that cannot be found.
			Assert.Throws<Dalrivex.GraphicsMill.Exception>(() => refused.Open(TempFile(".avi")));

			string fileName = TempFile(".avi");
			using (AviWriter writer = new AviWriter())
			{
				writer.CompressorHandler = AviCompressor.MSVideo1;
				writer.FramesPerSecond = 25;
				writer.Open(fileName);
				writer.AddFrame(Solid(32, 16, System.Drawing.Color.White));
				// Once the writer is open, its frame rate is fixed.
				Assert.Throws<Dalrivex.GraphicsMill.Exception>(() => writer.FramesPerSecond = 10);
			}
			using (AviReader reader = new AviReader(fileName))
			{
				// The file records the compressor that was used, and the reader reports it.
				Assert.Equal(AviCompressor.MSVideo1, reader.CompressorHandler);
				Assert.Equal(25, reader.FramesPerSecond);
			}
		}

		[Fact]
		public void AnAudioStreamIsCutWhereTheVideoEndsOnlyWhenAddedSo()
		{
			string wave = TempFile(".wav");
			// A 2-second 8000 Hz tone, made separately from any video.
			Process.Start(new ProcessStartInfo("ffmpeg", "-v error -f lavfi -i sine=frequency=440:sample_rate=8000:duration=2 -c:a pcm_s16le \"" + wave + "\"") { UseShellExecute = false }).WaitForExit();

			string fileName = TempFile(".avi");
			using (AviWriter writer = new AviWriter())
			{
				writer.FramesPerSecond = 10;
				writer.Open(fileName);
				// 10 frames at 10 frames a second make 1 second of video.
				for (int i = 0; i < 10; i++)
					writer.AddFrame(Solid(32, 16, System.Drawing.Color.White));
				// Added with true, this stream is cut at the video's 1000 ms. The same file added
				// with false keeps its full 2000 ms.
				writer.AudioManager.AddAudioStream(wave, true);
				writer.AudioManager.AddAudioStream(wave, false);
			}
			using (AviReader reader = new AviReader(fileName))
			{
				Assert.Equal(10, reader.FrameCount);
				Assert.Equal(2, reader.AudioManager.AudioStreamCount);
				Assert.Equal(1000, reader.AudioManager.GetDuration(0));
				Assert.Equal(2000, reader.AudioManager.GetDuration(1));
			}
		}
	}
}
