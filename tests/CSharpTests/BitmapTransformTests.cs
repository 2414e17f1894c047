/*
 * Tests transforms on Graphics Mill bitmaps. They check that a plain ApplyTransform finishes and
 * raises Stopped before returning, that Abort in Synchronized mode cancels, that each Resize
 * interpolation mode gives its own result, that Crop keeps CMYK inks, and that an empty source is
 * refused. Solid is shared with the other test classes. The assembly attribute turns off xUnit's
 * parallel runs, so one test's Console.SetOut in CodecsTests cannot catch output from another.
 */
using System.Drawing;
using System.Linq;
using Dalrivex.GraphicsMill;
using Dalrivex.GraphicsMill.Transforms;
using Color = System.Drawing.Color;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace CSharpTests
{
	public class BitmapTransformTests
	{
		/// <summary>
		/// Draws a 24-bit GDI+ bitmap, so any alpha in the colour is dropped, and wraps it as a
		/// Graphics Mill bitmap.
		/// </summary>
		internal static Dalrivex.GraphicsMill.Bitmap Solid(int width, int height, Color color)
		{
			System.Drawing.Bitmap picture = new System.Drawing.Bitmap(width, height, System.Drawing.Imaging.PixelFormat.Format24bppRgb);
			using (Graphics g = Graphics.FromImage(picture))
				g.Clear(color);
			return new Dalrivex.GraphicsMill.Bitmap(picture);
		}

		[Fact]
		public void SyncModeStoresTheResultAndReportsSuccessBeforeReturning()
		{
			Dalrivex.GraphicsMill.Bitmap source = Solid(8, 4, Color.FromArgb(0, 128, 255));
			Dalrivex.GraphicsMill.Bitmap result = new Dalrivex.GraphicsMill.Bitmap();
			// Contrast -1 brings every channel to 128, as the pixel check below shows.
			Contrast contrast = new Contrast(-1f);
			ErrorEventArgs stopped = null;
			contrast.Stopped += delegate(object sender, ErrorEventArgs e) { stopped = e; };

			// In the default mode the call returns only after the work is done, so Completed is
			// already true and Stopped has fired with no exception.
			contrast.ApplyTransform(source, result);

			Assert.True(contrast.Completed);
			Assert.NotNull(stopped);
			Assert.Null(stopped.Exception);
			using (System.Drawing.Bitmap pixels = result.ToGdiplusBitmap())
				Assert.Equal(Color.FromArgb(128, 128, 128), pixels.GetPixel(7, 3));
			// The source keeps its colour, because the result went to a separate bitmap.
			using (System.Drawing.Bitmap pixels = source.ToGdiplusBitmap())
				Assert.Equal(Color.FromArgb(0, 128, 255), pixels.GetPixel(0, 0));
		}

		[Fact]
		public void AbortLeavesTheResultUntouchedAndStopsWithCancellation()
		{
			// The bitmap is large so that the work is still running when Abort is called. In
			// Synchronized mode ApplyTransform returns at once, which is why Completed is false
			// right after the call.
			Dalrivex.GraphicsMill.Bitmap source = Solid(2000, 2000, Color.Red);
			Dalrivex.GraphicsMill.Bitmap result = new Dalrivex.GraphicsMill.Bitmap();
			Contrast contrast = new Contrast(0.5f);
			contrast.SynchronizationMode = SynchronizationMode.Synchronized;
			System.Threading.ManualResetEvent done = new System.Threading.ManualResetEvent(false);
			ErrorEventArgs stopped = null;
			// Stopped may come on another thread, so the event lets the test wait up to 10 seconds
			// for it.
			contrast.Stopped += delegate(object sender, ErrorEventArgs e) { stopped = e; done.Set(); };

			contrast.ApplyTransform(source, result);
			Assert.False(contrast.Completed);
			contrast.Abort();

			Assert.True(contrast.Completed);
			Assert.True(done.WaitOne(10000));
			Assert.IsType<OperationCancelledException>(stopped.Exception);
			// After the cancellation the result is still empty; nothing partial is stored in it.
			Assert.True(result.IsEmpty);
		}

		[Fact]
		public void ResizeGivesEachInterpolationModeItsOwnFilter()
		{
			// Each mode stretches a black-white pair of pixels to 8 pixels. Low repeats each pixel
			// four times, as the next line asserts. Three distinct rows show that Medium and High
			// differ from Low and from each other.
			string[] rows = new[] { InterpolationMode.Low, InterpolationMode.Medium, InterpolationMode.High }.Select(mode =>
			{
				System.Drawing.Bitmap picture = new System.Drawing.Bitmap(2, 1, System.Drawing.Imaging.PixelFormat.Format24bppRgb);
				picture.SetPixel(0, 0, Color.Black);
				picture.SetPixel(1, 0, Color.White);
				Dalrivex.GraphicsMill.Bitmap bitmap = new Dalrivex.GraphicsMill.Bitmap(picture);
				bitmap.Transforms.Resize(8, 1, mode);
				using (System.Drawing.Bitmap pixels = bitmap.ToGdiplusBitmap())
					return string.Join(",", Enumerable.Range(0, 8).Select(x => pixels.GetPixel(x, 0).R));
			}).ToArray();
			Assert.Equal("0,0,0,0,255,255,255,255", rows[0]);
			Assert.Equal(3, rows.Distinct().Count());
		}

		/// <summary>
		/// A crop copies a CMYK bitmap's inks; the other transforms work on its RGB view, which holds
		/// this rich grey as black ink.
		/// </summary>
		[Fact]
		public void ACropKeepsTheInksOfACmykBitmap()
		{
			Dalrivex.GraphicsMill.Bitmap bitmap = Solid(8, 6, Color.White);
			// With 4 bytes a pixel in CMYK, the byte offset 8 in row 2 is pixel (2,2).
			bitmap.ColorManagement.ConvertToContinuous(ColorSpace.Cmyk);
			BitmapData data = bitmap.LockBits();
			System.Runtime.InteropServices.Marshal.Copy(new byte[] { 128, 100, 99, 60 }, 0, data.Scan0 + 2 * data.Stride + 8, 4);
			bitmap.UnlockBits(data);
			// Cropping from (2,2) moves that pixel to (0,0), so its four inks are the first bytes
			// of the scan line.
			bitmap.Transforms.Crop(2, 2, 4, 3);
			byte[] inks = new byte[4];
			data = bitmap.LockBits();
			System.Runtime.InteropServices.Marshal.Copy(data.Scan0, inks, 0, 4);
			bitmap.UnlockBits(data);
			Assert.Equal(new byte[] { 128, 100, 99, 60 }, inks);
		}

		[Fact]
		public void AnEmptySourceIsRefused()
		{
			// A new bitmap has no pixels, and transforming it throws instead of doing nothing.
			Assert.Throws<Dalrivex.GraphicsMill.Exception>(() => new Contrast().ApplyTransform(new Dalrivex.GraphicsMill.Bitmap()));
		}
	}
}
