/*
 * Checks a bitmap's undo and redo history, using Contrast as the change. Steps are recorded only
 * while UndoRedoEnabled is set. Undo and redo bring back the exact earlier pixels, a new change
 * drops every redo step, and turning history off clears it.
 */
using System.Drawing;
using Dalrivex.GraphicsMill.Transforms;
using Xunit;

namespace CSharpTests
{
	public class BitmapHistoryTests
	{
		/// <summary>
		/// Every bitmap here is a single colour, so the top-left pixel stands for all of them.
		/// </summary>
		private static Color Pixel(Dalrivex.GraphicsMill.Bitmap bitmap)
		{
			using (System.Drawing.Bitmap pixels = bitmap.ToGdiplusBitmap())
				return pixels.GetPixel(0, 0);
		}

		[Fact]
		public void ChangesAreKeptForUndoAndANewChangeDropsTheRedoSteps()
		{
			Dalrivex.GraphicsMill.Bitmap bitmap = BitmapTransformTests.Solid(4, 4, Color.FromArgb(64, 128, 192));
			// History is off by default, so this change leaves no step.
			new Contrast(0f).ApplyTransform(bitmap);
			Assert.Equal(0, bitmap.UndoStepCount);

			bitmap.UndoRedoEnabled = true;
			new Contrast(0.5f).ApplyTransform(bitmap);
			new Contrast(-1f).ApplyTransform(bitmap);
			bitmap.Undo();
			// Undoing the -1 leaves the 0.5 result. That result moves each channel 1.5 times as
			// far from 128: 64 goes to 32, 192 to 224, and 128 stays.
			Assert.Equal(Color.FromArgb(32, 128, 224), Pixel(bitmap));
			bitmap.Undo();
			Assert.Equal(Color.FromArgb(64, 128, 192), Pixel(bitmap));
			// Both steps are undone, so two redo steps remain and a third Undo has nothing left to
			// undo.
			Assert.Equal(2, bitmap.RedoStepCount);
			Assert.Throws<Dalrivex.GraphicsMill.Exception>(() => bitmap.Undo());
			bitmap.Redo();
			Assert.Equal(Color.FromArgb(32, 128, 224), Pixel(bitmap));

			new Contrast(-1f).ApplyTransform(bitmap);
			// After one Redo, the new change drops the single remaining redo step. Undo now holds
			// the redone 0.5 change and the new -1 change, two steps in all.
			Assert.Equal(0, bitmap.RedoStepCount);
			Assert.Equal(2, bitmap.UndoStepCount);
			bitmap.UndoRedoEnabled = false;
			Assert.Equal(0, bitmap.UndoStepCount);
		}
	}
}
