/*
 * These tests cover the bitmap's bounded undo history and the lossless JPEG transform. Edit writes
 * the top-left pixel through LockBits. Each call while undo is on adds one history step. First
 * reads that pixel back through a GDI+ copy.
 */
using System;
using System.Drawing;
using System.IO;
using Dalrivex.GraphicsMill.Transforms;
using Xunit;

namespace CSharpTests
{
	public class LosslessJpegTests
	{
		private static void Edit(Dalrivex.GraphicsMill.Bitmap bitmap, Color color)
		{
			// Only a 1x1 region is locked. The three bytes go blue first, which assumes a 24-bit
			// pixel layout.
			using (Dalrivex.GraphicsMill.BitmapData data = bitmap.LockBits(new Rectangle(0, 0, 1, 1)))
				System.Runtime.InteropServices.Marshal.Copy(new byte[] { color.B, color.G, color.R }, 0, data.Scan0, 3);
		}

		private static Color First(Dalrivex.GraphicsMill.Bitmap bitmap)
		{
			using (System.Drawing.Bitmap pixels = bitmap.ToGdiplusBitmap())
				return pixels.GetPixel(0, 0);
		}

		[Fact]
		public void HistoryKeepsTheLastStepsAndANewChangeDropsTheRedo()
		{
			Dalrivex.GraphicsMill.Bitmap bitmap = BitmapTransformTests.Solid(4, 4, Color.Black);
			bitmap.UndoRedoEnabled = true;
			// With two steps kept, after red, lime and blue only the last two changes can be
			// undone, so two undos leave the pixel red.
			bitmap.MaxUndoStepCount = 2;
			Edit(bitmap, Color.Red);
			Edit(bitmap, Color.Lime);
			Edit(bitmap, Color.Blue);

			bitmap.Undo();
			bitmap.Undo();
			Assert.False(bitmap.CanUndo);
			Assert.Equal(Color.FromArgb(255, 0, 0), First(bitmap));

			bitmap.Redo();
			// A new edit after Redo discards the redo step. Undo then returns to the lime state
			// the redo restored.
			Edit(bitmap, Color.White);
			Assert.False(bitmap.CanRedo);
			bitmap.Undo();
			Assert.Equal(Color.FromArgb(0, 255, 0), First(bitmap));
		}

		[Fact]
		public void APatchOffTheBlocksOrAFileThatIsNoJpegIsRefused()
		{
			MemoryStream jpeg = new MemoryStream();
			using (Dalrivex.GraphicsMill.Bitmap picture = BitmapTransformTests.Solid(40, 40, Color.Gray))
			using (System.Drawing.Bitmap pixels = picture.ToGdiplusBitmap())
				pixels.Save(jpeg, System.Drawing.Imaging.ImageFormat.Jpeg);
			LosslessJpegTransform transform = new LosslessJpegTransform(jpeg);

			// Worked example: x 20 to 40 and y 3 to 13, aligned outward to a 16-pixel grid, become
			// x 16 to 48 and y 0 to 16.
			Assert.Equal(new Rectangle(16, 0, 32, 16), transform.AlignToSampleSize(new Rectangle(20, 3, 20, 10), JpegAlignToSampleSizeMode.AlignByMaximum));
			// A patch at x 8 is not on the grid, so it is refused.
			Assert.Throws<ArgumentException>(() => transform.WritePatched(new MemoryStream(), new Point(8, 0), BitmapTransformTests.Solid(16, 16, Color.Red)));
			// Four bytes that do not start a JPEG are rejected when opened.
			Assert.Throws<Dalrivex.GraphicsMill.MediaUnsupportedException>(() => transform.Open(new MemoryStream(new byte[] { 0x89, 0x50, 0x4E, 0x47 })));
		}
	}
}
