/*
 * Checks the Advanced PSD reader against PSD files that the PsdTestFile helper builds. Frame 0 is
 * the merged image, and each later frame is one layer with its name, bounds, visibility, type and
 * pixels. Text layers also give their text and typographic settings. Input that is not a PSD or is
 * cut short raises its own exception. PixelOf decodes a frame's whole bitmap to read a single
 * pixel, so each pixel check is a full load of that frame.
 */
using System;
using System.Drawing;
using System.IO;
using Dalrivex.GraphicsMill;
using Dalrivex.GraphicsMill.Codecs;
using Color = System.Drawing.Color;
using Xunit;

namespace CSharpTests
{
	/// <summary>
	/// The PSD reader of the Advanced PSD add-on (001): layer records, text layers' data, and the
	/// pixels of each frame.
	/// </summary>
	public class AdvancedPsdReaderTests
	{
		/// <summary>
		/// Decodes the frame into a fresh Graphics Mill bitmap, then copies it to a GDI+ bitmap,
		/// which is disposed right after GetPixel. Coordinates are the frame's own, not the
		/// document's. For a layer frame, (0,0) is the layer's top-left pixel.
		/// </summary>
		private static Color PixelOf(IFrame frame, int x, int y)
		{
			Dalrivex.GraphicsMill.Bitmap bitmap = new Dalrivex.GraphicsMill.Bitmap();
			// On a layer that has no pixels this call throws, which the second test relies on.
			frame.GetBitmap(bitmap);
			using (System.Drawing.Bitmap pixels = bitmap.ToGdiplusBitmap())
				return pixels.GetPixel(x, y);
		}

		/// <summary>
		/// The sample holds the merged image plus four layers, so the layers are frames 1 to 4.
		/// </summary>
		[Fact]
		public void FramesAreTheMergedImageThenTheLayersWithTheirRecordsAndPixels()
		{
			using (AdvancedPsdReader reader = new AdvancedPsdReader(PsdTestFile.Sample()))
			{
				Assert.Equal(5, reader.FrameCount);
				AdvancedPsdFrame merged = (AdvancedPsdFrame)reader.LoadFrame(0);
				Assert.Equal(new Size(80, 60), new Size(merged.Width, merged.Height));
				// The hidden square is not in the merged image.
				Assert.Equal(Color.Red.ToArgb(), PixelOf(merged, 7, 7).ToArgb());
				// A second point of the merged image, so that a merge giving one flat colour
				// everywhere would fail.
				Assert.Equal(Color.Blue.ToArgb(), PixelOf(merged, 30, 35).ToArgb());

				// Left and Top are document coordinates, and Width and Height are the layer's own
				// size. The pixel read at (9,9) is the last one inside the 10 by 10 layer.
				AdvancedPsdFrame square = (AdvancedPsdFrame)reader.LoadFrame(2);
				Assert.Equal("Square", square.Name);
				Assert.Equal(new Rectangle(5, 5, 10, 10), new Rectangle(square.Left, square.Top, square.Width, square.Height));
				// A hidden layer is still read as a frame with its own pixels; only the merged
				// image leaves it out.
				Assert.False(square.Visible);
				Assert.Equal(PsdFrameType.Raster, square.Type);
				Assert.Equal(Color.Lime.ToArgb(), PixelOf(square, 9, 9).ToArgb());

				// LoadFrame is called again on the next line, so each call gives a frame that
				// reports the same layer data.
				Assert.IsType<AdvancedPsdTextFrame>(reader.LoadFrame(3));
				Assert.True(((AdvancedPsdFrame)reader.LoadFrame(3)).Visible);
				Assert.Equal(PsdFrameType.Unknown, ((AdvancedPsdFrame)reader.LoadFrame(4)).Type);
			}
		}

		/// <summary>
		/// Layer order gives Background at 1, Group at 2, Dot at 3, Levels at 4 and Top at 5. The
		/// layers that come after the pixel-less ones must still read the right colours, so the
		/// reader has to keep its place in the channel data.
		/// </summary>
		[Fact]
		public void LayersWithoutPixelsAreUnknownAndTheLaterLayersKeepTheirPixels()
		{
			PsdTestLayer group = new PsdTestLayer("Group", Rectangle.Empty, Color.Empty);
			// An lsct extra block marks the layer as a section in the PSD format, and its empty
			// rectangle leaves it with no pixels at all.
			group.Extra = PsdTestFile.Block("lsct", new byte[] { 0, 0, 0, 1 });
			PsdTestLayer levels = new PsdTestLayer("Levels", new Rectangle(0, 0, 4, 4), Color.White);
			// A levl block makes this layer an adjustment layer. It still has a 4 by 4 rectangle
			// and a colour, yet the next assertions expect Unknown for it.
			levels.Extra = PsdTestFile.Block("levl", new byte[2]);
			string path = PsdTestFile.Write(20, 10, new PsdTestLayer("Background", new Rectangle(0, 0, 20, 10), Color.Red), group, new PsdTestLayer("Dot", new Rectangle(3, 3, 4, 4), Color.Blue), levels, new PsdTestLayer("Top", new Rectangle(10, 2, 5, 5), Color.Lime));
			using (AdvancedPsdReader reader = new AdvancedPsdReader(path))
			{
				Assert.Equal(PsdFrameType.Unknown, ((AdvancedPsdFrame)reader.LoadFrame(2)).Type);
				Assert.Equal(PsdFrameType.Unknown, ((AdvancedPsdFrame)reader.LoadFrame(4)).Type);
				// Dot sits at (3,3) in a red document, so blue at the frame's (0,0) shows the
				// pixels come from the layer itself, in layer coordinates.
				Assert.Equal(Color.Blue.ToArgb(), PixelOf(reader.LoadFrame(3), 0, 0).ToArgb());
				Assert.Equal(Color.Lime.ToArgb(), PixelOf(reader.LoadFrame(5), 0, 0).ToArgb());
				// The group layer has an empty rectangle, so asking it for a bitmap fails rather
				// than giving an empty image.
				Assert.Throws<Dalrivex.GraphicsMill.Exception>(() => PixelOf(reader.LoadFrame(2), 0, 0));
			}
		}

		/// <summary>
		/// Both layers carry a text block. The fourth TextBlock argument scales the font (Title
		/// uses 2, Last uses 1), and the fifth is the engine's justification code.
		/// </summary>
		[Fact]
		public void TextLayersGiveTheirTextAndTheSettingsOfTheirEngineData()
		{
			PsdTestLayer text = new PsdTestLayer("Title", new Rectangle(10, 20, 30, 8), Color.Black);
			// Concat lets one layer carry both a Unicode name block and a text block. The
			// non-Latin characters show that Name comes from the Unicode block rather than from
			// the plain layer name "Title".
			text.Extra = Concat(PsdTestFile.UnicodeName("Überschrift ✓"), PsdTestFile.TextBlock("Hi (there)", "ArialMT", 12, 2, 1, Color.FromArgb(255, 51, 102, 204), new RectangleF(10, 20, 30, 8)));
			PsdTestLayer last = new PsdTestLayer("Last", new Rectangle(0, 0, 5, 5), Color.Black);
			last.Extra = PsdTestFile.TextBlock("x", "ArialMT", 10, 1, 5, Color.Black, new RectangleF(0, 0, 5, 5));
			// The document has two layers, so Title is frame 1 and Last is frame 2.
			using (AdvancedPsdReader reader = new AdvancedPsdReader(PsdTestFile.Write(50, 40, text, last)))
			{
				AdvancedPsdTextFrame frame = (AdvancedPsdTextFrame)reader.LoadFrame(1);
				Assert.Equal(PsdFrameType.Text, frame.Type);
				Assert.Equal("Überschrift ✓", frame.Name);
				Assert.Equal("Hi (there)", frame.Text);
				Assert.Equal("ArialMT", frame.Font.Name);
				// 12 pt scaled by the layer's transform: 24 pixels at 72 DPI.
				Assert.Equal(24f, frame.Font.Size);
				// The colour comes back in RGB with the channels given to FromArgb. Alpha is not
				// compared.
				Assert.Equal(ColorSpace.Rgb, frame.Color.ColorSpace);
				Assert.Equal(new byte[] { 51, 102, 204 }, new byte[] { frame.Color.GetChannel(ColorChannel.Red), frame.Color.GetChannel(ColorChannel.Green), frame.Color.GetChannel(ColorChannel.Blue) });
				// The engine's 1 is right, 5 is justified with the last line centred.
				Assert.Equal(PsdTextJustification.Right, frame.Justification);
				// The same TextBlock call with justification code 5 instead of 1.
				Assert.Equal(PsdTextJustification.LastCenter, ((AdvancedPsdTextFrame)reader.LoadFrame(2)).Justification);
				// None of these five values is passed to TextBlock above. They are compared as one
				// array, so any field read into the wrong property fails here.
				Assert.Equal(new float[] { 4f, 1.5f, 2f, 3f, .5f }, new float[] { frame.FirstLineIndent, frame.LeftIndent, frame.RightIndent, frame.SpaceBeforeParagraph, frame.SpaceAfterParagraph });
				Assert.Equal(new RectangleF(10, 20, 30, 8), frame.TextBox);
			}
		}

		/// <summary>
		/// 200 zero bytes carry no PSD signature, so the file is unsupported. The first 100 bytes
		/// of a real file pass the signature check but end early, so that file is corrupted. Both
		/// are written to the sample's own path, which is overwritten.
		/// </summary>
		[Fact]
		public void FilesThatAreNoPsdOrAreCutShortAreRefused()
		{
			string path = PsdTestFile.Sample();
			byte[] data = File.ReadAllBytes(path);
			File.WriteAllBytes(path, new byte[200]);
			Assert.Throws<MediaUnsupportedException>(() => new AdvancedPsdReader(path));
			Array.Resize(ref data, 100);
			File.WriteAllBytes(path, data);
			Assert.Throws<MediaCorruptedException>(() => new AdvancedPsdReader(path));
		}

		/// <summary>
		/// Joins the two extra blocks in order; the first array's bytes come first.
		/// </summary>
		private static byte[] Concat(byte[] first, byte[] second)
		{
			byte[] result = new byte[first.Length + second.Length];
			first.CopyTo(result, 0);
			second.CopyTo(result, first.Length);
			return result;
		}
	}
}
