/*
 * These tests run the red-eye transform on a drawn face in three modes: semiautomatic, manual and
 * with tuned thresholds. The mask it exposes afterwards is inspected in coordinates relative to
 * the face region, so a bitmap point minus (160, 60) gives its mask point. A transform keeps its
 * settings between ApplyTransform calls, and the tests rely on that. Red shapes that are not round
 * or lie outside the face must stay red. In every case the tests check, the corrected pixel's red
 * falls to the level of its green and blue.
 */
using System.Drawing;
using Dalrivex.GraphicsMill.Transforms;
using Xunit;

namespace CSharpTests
{
	public class RedEyeRemovalTests
	{
		private static readonly Color PupilRed = Color.FromArgb(200, 30, 30);
		/// <summary>
		/// The corrected pupil: red 200 falls to the green and blue level of 30.
		/// </summary>
		private static readonly Color Fixed = Color.FromArgb(30, 30, 30);

		/// <summary>
		/// A face in the square (160, 60, 80, 80) with red pupils centred at (185, 91) and (215, 91),
		/// a thin red line across its chin at y 130, and a red spot outside it at (45, 235).
		/// </summary>
		private static Dalrivex.GraphicsMill.Bitmap Face(Color pupils)
		{
			System.Drawing.Bitmap picture = new System.Drawing.Bitmap(400, 300, System.Drawing.Imaging.PixelFormat.Format24bppRgb);
			using (Graphics g = Graphics.FromImage(picture))
			using (Brush pupil = new SolidBrush(pupils))
			{
				g.Clear(Color.FromArgb(90, 120, 160));
				// The skin ellipse spans x 165 to 235 and y 55 to 145.
				g.FillEllipse(new SolidBrush(Color.FromArgb(225, 180, 150)), 165, 55, 70, 90);
				// Each pupil is 10 pixels wide. This one covers x 180 to 190, centred at (185,
				// 91).
				g.FillEllipse(pupil, 180, 86, 10, 10);
				g.FillEllipse(pupil, 210, 86, 10, 10);
				// A flat 30 x 2 bar inside the face, red but not round, so it is not taken for an
				// eye.
				g.FillRectangle(pupil, 185, 130, 30, 2);
				// A round red spot outside the face region, which must be left alone.
				g.FillEllipse(pupil, 40, 230, 10, 10);
			}
			return new Dalrivex.GraphicsMill.Bitmap(picture);
		}

		private static RedEyeRemoval Transform(RedEyeRemovalMode mode)
		{
			RedEyeRemoval transform = new RedEyeRemoval();
			transform.Mode = mode;
			// The mask and blob coordinates below are relative to this region's corner.
			transform.FaceRegion = new RectangleF(160, 60, 80, 80);
			return transform;
		}

		private static Color Pixel(Dalrivex.GraphicsMill.Bitmap bitmap, int x, int y)
		{
			using (System.Drawing.Bitmap pixels = bitmap.ToGdiplusBitmap())
				return pixels.GetPixel(x, y);
		}

		[Fact]
		public void SemiautomaticClearsTheTwoRoundRedBlobsOfTheFaceOnly()
		{
			Dalrivex.GraphicsMill.Bitmap face = Face(PupilRed);
			RedEyeRemoval transform = Transform(RedEyeRemovalMode.Semiautomatic);
			transform.ApplyTransform(face);

			Assert.Equal(Fixed, Pixel(face, 185, 91));
			Assert.Equal(Fixed, Pixel(face, 215, 91));
			Assert.Equal(PupilRed, Pixel(face, 200, 130));
			Assert.Equal(PupilRed, Pixel(face, 45, 235));
			// The mask has the face region's width, 80.
			Assert.Equal(80, transform.Mask.Width);
			// Worked example: pupil (185, 91) minus (160, 60) is mask (25, 31). The chin bar at
			// (200, 130) maps to (40, 70) and stays 0.
			Assert.Equal(1f, transform.Mask.Mask[25, 31]);
			Assert.Equal(0f, transform.Mask.Mask[40, 70]);
			Assert.Equal(255, transform.Mask.BinaryMask.ToGdiplusBitmap().GetPixel(25, 31).R);
			// The blob centres are the two pupils in face coordinates. The right pupil is 215 -
			// 160 = 55.
			Assert.Equal(new Point[] { new Point(25, 31), new Point(55, 31) },
				System.Array.ConvertAll(transform.Mask.Blobs, delegate(RedEyeBlob blob) { return blob.Center; }));
		}

		[Fact]
		public void ManualClearsTheBlobNearestTheEyePointWithinAnEighthOfTheFace()
		{
			Dalrivex.GraphicsMill.Bitmap face = Face(PupilRed);
			RedEyeRemoval transform = Transform(RedEyeRemovalMode.Manual);
			// The eye point is 11 from the right pupil's blob centre and 41 from the left one, so
			// only the right pupil is fixed.
			transform.EyePoint = new PointF(66, 31);
			transform.ApplyTransform(face);
			Assert.Equal(PupilRed, Pixel(face, 185, 91));
			Assert.Equal(Fixed, Pixel(face, 215, 91));

			// This point is 19 below the left pupil's centre, further than an eighth of the
			// 80-wide face, so no blob is taken.
			transform.EyePoint = new PointF(25, 50);
			transform.ApplyTransform(face);
			Assert.Equal(PupilRed, Pixel(face, 185, 91));
			Assert.Empty(transform.Mask.Blobs);
		}

		[Fact]
		public void SmallerSensitivityAndRedChannelThresholdCaptureMoreColours()
		{
			Dalrivex.GraphicsMill.Bitmap pink = Face(Color.FromArgb(200, 110, 110));
			RedEyeRemoval transform = Transform(RedEyeRemovalMode.Semiautomatic);
			// At the default sensitivity the pink pupil is left as it is. Lowering the sensitivity
			// to 0.4 brings red down to 110.
			transform.ApplyTransform(pink);
			Assert.Equal(Color.FromArgb(200, 110, 110), Pixel(pink, 185, 91));
			transform.Sensitivity = 0.4f;
			transform.ApplyTransform(pink);
			Assert.Equal(Color.FromArgb(110, 110, 110), Pixel(pink, 185, 91));

			Dalrivex.GraphicsMill.Bitmap dark = Face(Color.FromArgb(80, 10, 10));
			// Sensitivity stays at 0.4 on this transform. The dark red is caught only after the
			// red channel threshold is lowered.
			transform.ApplyTransform(dark);
			Assert.Equal(Color.FromArgb(80, 10, 10), Pixel(dark, 185, 91));
			transform.RedChannelThreshold = 0.3f;
			transform.ApplyTransform(dark);
			Assert.Equal(Color.FromArgb(10, 10, 10), Pixel(dark, 185, 91));
		}

		[Fact]
		public void AnIndexedBitmapAndAFaceOutsideTheBitmapAreRefused()
		{
			RedEyeRemoval transform = Transform(RedEyeRemovalMode.Semiautomatic);
			Dalrivex.GraphicsMill.Bitmap indexed = new Dalrivex.GraphicsMill.Bitmap(400, 300, Dalrivex.GraphicsMill.PixelFormat.Format8bppIndexed);
			Assert.False(transform.IsPixelFormatSupported(indexed.PixelFormat));
			// An indexed format is reported as unsupported, and applying the transform to it
			// throws.
			Assert.Throws<Dalrivex.GraphicsMill.Exception>(() => transform.ApplyTransform(indexed));

			// This region starts at x 500, past the right edge of the 400-wide bitmap.
			transform.FaceRegion = new RectangleF(500, 0, 80, 80);
			Assert.Throws<Dalrivex.GraphicsMill.Exception>(() => transform.ApplyTransform(Face(PupilRed)));
		}
	}
}
