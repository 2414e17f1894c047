/*
 * Registers the CWF add-on, then saves and loads WBMP files through Bitmap, FormatManager and its
 * readers and writers. The tests check the exact file bytes, how colour images turn into black and
 * white, thumbnail size, what happens when data does not match its extension, the one-frame limit,
 * encoder options, and cancelling from a Progress handler. OneBit builds 1-bit test images from
 * raw row bytes, and AssertSamePixels compares two bitmaps pixel by pixel as ARGB values.
 */
using System;
using System.Drawing;
using System.IO;
using System.Runtime.InteropServices;
using Dalrivex.GraphicsMill;
using Dalrivex.GraphicsMill.Codecs;
using Color = System.Drawing.Color;
using Xunit;

namespace CSharpTests
{
	/// <summary>
	/// The CWF (WBMP) add-on of 005 through FormatManager and Bitmap, and the codec framework's
	/// rules that it rests on.
	/// </summary>
	public class CodecsTests
	{
		public CodecsTests()
		{
			// xUnit builds a new instance for each test, so the add-on is loaded again before
			// every test.
			FormatManager.LoadAddon(CWFAddonModule.Instance);
		}

		private static string TempFile(string extension)
		{
			return Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") + extension);
		}

		/// <summary>
		/// A 1-bit bitmap whose rows hold the bytes given, with black or white as palette entry 0.
		/// </summary>
		private static Dalrivex.GraphicsMill.Bitmap OneBit(int width, int height, bool blackFirst, params byte[] rows)
		{
			// The palette order decides which bit value means black. This lets the tests check
			// that the saved file always uses 1 for white.
			System.Drawing.Bitmap pixels = new System.Drawing.Bitmap(width, height, System.Drawing.Imaging.PixelFormat.Format1bppIndexed);
			System.Drawing.Imaging.ColorPalette palette = pixels.Palette;
			palette.Entries[0] = blackFirst ? Color.Black : Color.White;
			palette.Entries[1] = blackFirst ? Color.White : Color.Black;
			pixels.Palette = palette;
			Dalrivex.GraphicsMill.Bitmap bitmap = new Dalrivex.GraphicsMill.Bitmap(pixels);
			Dalrivex.GraphicsMill.BitmapData data = bitmap.LockBits();
			// The row bytes are split evenly by height. For example, 13 pixels by 2 rows with 4
			// bytes gives 2 bytes a row: 13 bits padded to 16.
			int bytesPerRow = rows.Length / height;
			// Each row is copied to its own scan line, because GDI+ pads the stride past the bytes
			// a row needs.
			for (int y = 0; y < height; y++)
				Marshal.Copy(rows, y * bytesPerRow, (IntPtr)((long)data.Scan0 + y * data.Stride), bytesPerRow);
			bitmap.UnlockBits(data);
			return bitmap;
		}

		private static void AssertSamePixels(Dalrivex.GraphicsMill.Bitmap expected, Dalrivex.GraphicsMill.Bitmap actual)
		{
			Assert.Equal(expected.Width, actual.Width);
			Assert.Equal(expected.Height, actual.Height);
			using (System.Drawing.Bitmap a = expected.ToGdiplusBitmap())
			using (System.Drawing.Bitmap b = actual.ToGdiplusBitmap())
				for (int y = 0; y < a.Height; y++)
					for (int x = 0; x < a.Width; x++)
						Assert.Equal(a.GetPixel(x, y).ToArgb(), b.GetPixel(x, y).ToArgb());
		}

		[Theory]
		[InlineData(true)]
		[InlineData(false)]
		public void WbmpSavedAndLoadedThroughFormatManagerKeepsSizeAndPixels(bool blackFirst)
		{
			string fileName = TempFile(".wbmp");
			// Rows A5 08 and 0F F0, with the last three bits of the first row past the 13-pixel
			// width.
			Dalrivex.GraphicsMill.Bitmap original = OneBit(13, 2, blackFirst, 0xA5, 0x08, 0x0F, 0xF0);

			original.Save(fileName);
			Dalrivex.GraphicsMill.Bitmap loaded = new Dalrivex.GraphicsMill.Bitmap(fileName);

			// WBMP type 0: two zero bytes, width and height, rows with 1 for white.
			byte[] white = blackFirst ? new byte[] { 0xA5, 0x08, 0x0F, 0xF0 } : new byte[] { 0x5A, 0xF7, 0xF0, 0x0F };
			// With black as entry 0 the bits are stored as they are. With white as entry 0 every
			// byte is inverted, padding bits included: A5 becomes 5A and 08 becomes F7. Width 13
			// and height 2 each fit in one byte of WBMP's variable-length integers.
			Assert.Equal(new byte[] { 0, 0, 13, 2, white[0], white[1], white[2], white[3] }, File.ReadAllBytes(fileName));
			// A WBMP loads back as 1-bit indexed, whatever palette order it was saved from.
			Assert.Equal(PixelFormat.Format1bppIndexed, loaded.PixelFormat);
			AssertSamePixels(original, loaded);
			Assert.Contains("|*.wbm;*.wbmp|", FormatManager.FilterStringForLoad);
			using (FormatReader reader = FormatManager.CreateFormatReader(fileName))
			{
				Assert.Equal(6L, reader.MediaFormat);
				Assert.Equal(1, reader.FrameCount);
			}
		}

		[Fact]
		public void AnImageOfAnotherPixelFormatIsSavedAsBlackAndWhite()
		{
			string fileName = TempFile(".wbmp");
			Dalrivex.GraphicsMill.Bitmap picture = BitmapTransformTests.Solid(16, 2, Color.White);
			// Draws straight onto the wrapped GDI+ bitmap, making the left 8 columns dark blue.
			using (Graphics g = Graphics.FromImage(picture._GdiBitmap))
				g.FillRectangle(Brushes.DarkBlue, 0, 0, 8, 2);

			picture.Save(fileName);

			// Each row becomes 00 FF: the dark blue half is saved as black and the white half as
			// white.
			Assert.Equal(new byte[] { 0, 0, 16, 2, 0x00, 0xFF, 0x00, 0xFF }, File.ReadAllBytes(fileName));
		}

		[Fact]
		public void AThumbnailLoadsAtTheFittingSize()
		{
			string fileName = TempFile(".wbmp");
			// Eight zero bytes make a 16 by 4 image with every pixel in palette entry 0, which is
			// black here.
			OneBit(16, 4, true, new byte[8]).Save(fileName);
			Dalrivex.GraphicsMill.Bitmap thumbnail = new Dalrivex.GraphicsMill.Bitmap();

			using (FormatReader reader = FormatManager.CreateFormatReader(fileName))
			using (Frame frame = (Frame)reader.LoadFrame(0))
				frame.GetThumbnail(thumbnail, 8, 8);

			// Fitting 16 by 4 into 8 by 8 keeps the 4:1 shape, so the thumbnail is 8 by 2. It
			// comes back as 24-bit RGB, not 1-bit.
			Assert.Equal(8, thumbnail.Width);
			Assert.Equal(2, thumbnail.Height);
			Assert.Equal(PixelFormat.Format24bppRgb, thumbnail.PixelFormat);
		}

		[Fact]
		public void DataNotOfTheFormatOfItsNameIsCorrupted()
		{
			string wbmp = TempFile(".wbmp");
			string png = TempFile(".png");
			// Each file's bytes do not match what its extension promises, so the codec chosen by
			// the name rejects the data rather than trying another format.
			File.WriteAllBytes(wbmp, new byte[] { 0x42, 0x4D, 1, 1, 0 });
			File.WriteAllBytes(png, new byte[] { 0, 0, 1, 1, 0 });

			Assert.Throws<MediaCorruptedException>(() => new Dalrivex.GraphicsMill.Bitmap(wbmp));
			Assert.Throws<MediaCorruptedException>(() => new Dalrivex.GraphicsMill.Bitmap(png));
			// Saving to an extension with no registered codec is unsupported, not corrupted.
			Assert.Throws<MediaUnsupportedException>(() => OneBit(8, 1, true, 0).Save(TempFile(".xyz")));
		}

		[Fact]
		public void ASecondFrameIsRefusedAndTheFirstStays()
		{
			string fileName = TempFile(".wbmp");
			using (FormatWriter writer = FormatManager.CreateFormatWriter(fileName))
			{
				IFrame frame = writer.GetEmptyFrame();
				frame.SetBitmap(OneBit(8, 1, true, 0x81));
				writer.AddFrame(frame);

				// The WBMP writer holds only one frame. The rejected second AddFrame still leaves
				// the first frame's bytes in the file once the writer is disposed.
				Assert.Throws<ApplicationException>(() => writer.AddFrame(frame));
			}

			Assert.Equal(new byte[] { 0, 0, 8, 1, 0x81 }, File.ReadAllBytes(fileName));
		}

		[Fact]
		public void TheEncodedByOptionReachesTheWriterButNotTheFile()
		{
			string fileName = TempFile(".wbmp");
			StringWriter console = new StringWriter();
			TextWriter standard = Console.Out;
			// Console output is redirected to capture what the writer prints for the EncodedBy
			// option. The finally block restores it even if Save throws.
			Console.SetOut(console);
			try
			{
				OneBit(8, 1, true, 0x81).Save(fileName, new CWFEncoderOptions("Ann"));
			}
			finally
			{
				Console.SetOut(standard);
			}

			Assert.Equal("Ann", console.ToString().Trim());
			// The name goes only to the console; the file holds just the header and pixel bytes.
			Assert.Equal(new byte[] { 0, 0, 8, 1, 0x81 }, File.ReadAllBytes(fileName));
		}

		[Fact]
		public void CancelStopsLoadingAndSavingAtTheNextUpdate()
		{
			string fileName = TempFile(".wbmp");
			Dalrivex.GraphicsMill.Bitmap original = OneBit(8, 3, true, 1, 2, 3);
			original.Save(fileName);

			using (CustomFormatReader reader = (CustomFormatReader)FormatManager.CreateFormatReader(fileName))
			using (IFrame frame = reader.LoadFrame(0))
			{
				int rows = 0;
				// The handler cancels at the very first progress update and records its Current
				// value, which is 1 after the first of the three rows.
				ProgressEventHandler cancelAtFirst = delegate(object sender, ProgressEventArgs e) { rows = e.Current; reader.Cancel(); };
				reader.Progress += cancelAtFirst;
				Assert.Throws<OperationCancelledException>(() => frame.GetBitmap(new Dalrivex.GraphicsMill.Bitmap()));
				Assert.Equal(1, rows);

				reader.Progress -= cancelAtFirst;
				Dalrivex.GraphicsMill.Bitmap loaded = new Dalrivex.GraphicsMill.Bitmap();
				// After the handler is removed, the same frame loads in full, so a cancel stops
				// only the load that was running.
				frame.GetBitmap(loaded);
				AssertSamePixels(original, loaded);
			}

			using (CustomFormatWriter writer = (CustomFormatWriter)FormatManager.CreateFormatWriter(fileName))
			{
				// A writer cancelled from its own Progress handler stops AddFrame the same way.
				writer.Progress += delegate(object sender, ProgressEventArgs e) { writer.Cancel(); };
				Assert.Throws<OperationCancelledException>(() => writer.AddFrame(new Frame(original)));
			}
		}
	}
}
