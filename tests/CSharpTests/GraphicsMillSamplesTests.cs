/*
 * Runs end-to-end checks against the samples site at SamplesSite.Url: it fetches demo pages,
 * scrapes image ids out of their HTML, then calls the image handlers with query strings built from
 * those ids. Every request in a test goes through one HttpClient with a cookie container, so a
 * page visit, an upload posted back to that page and the handler calls that follow all share one
 * server session. Uploads repost the page's hidden fields as multipart form data. Results are
 * checked by decoding returned images with System.Drawing, by listing zip entries, or by reading
 * single pixels.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.IO.Compression;
using System.Linq;
using System.Net;
using System.Net.Http;
using System.Text.RegularExpressions;
using Xunit;

namespace CSharpTests
{
	/// <summary>
	/// Where the host of hosting/ (started by .ci/run) serves the 023 site.
	/// </summary>
	public static class SamplesSite
	{
		/// <summary>
		/// The port comes from GRAPHICSMILL_PORT and falls back to 8024 when the variable is unset.
		/// The trailing slash matters: relative paths such as Demos/Resize.aspx are resolved
		/// against this base, and without the slash they would replace the last path segment.
		/// </summary>
		internal static readonly string Url = "http://127.0.0.1:" + (Environment.GetEnvironmentVariable("GRAPHICSMILL_PORT") ?? "8024") + "/samples023/";
	}

	/// <summary>
	/// The demos of the 023 site, each requested as a browser does, in one session.
	/// </summary>
	public class GraphicsMillSamplesTests
	{
		/// <summary>
		/// xUnit builds a new instance of the class for each test, so each test gets its own client
		/// and cookie container. This ties the page, upload and handler requests of one test to one
		/// session while keeping tests apart.
		/// </summary>
		private readonly HttpClient m_pClient = new HttpClient(new HttpClientHandler { CookieContainer = new CookieContainer() }) { BaseAddress = new Uri(SamplesSite.Url) };

		/// <summary>
		/// Blocks on the async call with .Result. An error status makes GetStringAsync fault, which
		/// surfaces here as an AggregateException that fails the test.
		/// </summary>
		private string Page(string path)
		{
			return m_pClient.GetStringAsync(path).Result;
		}

		/// <summary>
		/// Returns the digits of the first value="digits"&gt; fragment that is directly followed by
		/// the escaped name; for HTML holding value="7"&gt;Lake.jpg it returns "7". The pattern
		/// matches raw markup, so a name with &amp; must be passed HTML-encoded. When nothing
		/// matches, the empty group value is returned and the caller's query simply carries no id.
		/// </summary>
		private static string ImageId(string html, string name)
		{
			return Regex.Match(html, "value=\"(\\d+)\">" + Regex.Escape(name)).Groups[1].Value;
		}

		/// <summary>
		/// Status and media type are asserted before the body is read. A handler that answers with
		/// an HTML error page therefore fails here on the content type, not later when its bytes
		/// are decoded as an image or zip.
		/// </summary>
		private byte[] Get(string path, string contentType)
		{
			HttpResponseMessage response = m_pClient.GetAsync(path).Result;
			Assert.Equal(HttpStatusCode.OK, response.StatusCode);
			Assert.Equal(contentType, response.Content.Headers.ContentType.MediaType);
			return response.Content.ReadAsByteArrayAsync().Result;
		}

		/// <summary>
		/// Callers wrap the result in using. The MemoryStream is not disposed here, because a
		/// System.Drawing bitmap read from a stream may need that stream for as long as the bitmap
		/// lives.
		/// </summary>
		private static System.Drawing.Bitmap Picture(byte[] data)
		{
			return new System.Drawing.Bitmap(new MemoryStream(data));
		}

		/// <summary>
		/// Returns entry names in archive order and drops any name that begins with '['. ToArray
		/// runs inside the using, so the entries are read while the archive is still open; a
		/// deferred query would run after disposal.
		/// </summary>
		private static string[] ZipEntries(byte[] data)
		{
			using (ZipArchive zip = new ZipArchive(new MemoryStream(data)))
				return zip.Entries.Select(e => e.Name).Where(n => !n.StartsWith("[")).ToArray();
		}

		/// <summary>
		/// Posts the page's form back with a file to upload, as its Upload button does.
		/// </summary>
		private string Upload(string page, string html, string fileName, byte[] data)
		{
			MultipartFormDataContent form = new MultipartFormDataContent();
			// Only hidden inputs written with name, id and value in that order, in double quotes,
			// are matched. Each value is HTML-decoded because the page escapes characters such as
			// & in markup, while the form must carry the raw text.
			foreach (Match field in Regex.Matches(html, "<input type=\"hidden\" name=\"([^\"]+)\" id=\"[^\"]*\" value=\"([^\"]*)\""))
				form.Add(new StringContent(WebUtility.HtmlDecode(field.Groups[2].Value)), field.Groups[1].Value);
			// The drop-down is always posted with Lake.jpg's id, whatever the page had selected,
			// so the html passed in must list Lake.jpg or this part is sent empty.
			form.Add(new StringContent(ImageId(html, "Lake.jpg")), "ctl00$ImageDropDownList");
			// The file part carries the given file name. The tests below read the site's verdict
			// on that file's type, size and name from the page returned.
			form.Add(new ByteArrayContent(data), "ctl00$FileInput", fileName);
			// Returns the page rendered after the postback, which holds either the refusal text or
			// the updated option list. The status code is not checked.
			return m_pClient.PostAsync(page, form).Result.Content.ReadAsStringAsync().Result;
		}

		[Fact]
		public void GalleryHoldsTheSamplesAndRefusesAnUploadOfAnotherType()
		{
			string html = Page("Demos/Resize.aspx");
			Assert.Contains(">Lake.jpg</option>", html);
			Assert.Contains(">Shapes.png</option>", html);
			// The three bytes are not an image at all; only the refusal text for the .txt name is
			// checked.
			Assert.Contains("The \".txt\" files are not allowed.", Upload("Demos/Resize.aspx", html, "notes.txt", new byte[] { 1, 2, 3 }));
		}

		/// <summary>
		/// A black 24-bit BMP file: 700 pixels a side make 1.5 MB, 900 make 2.4 MB.
		/// </summary>
		private static byte[] Bmp(int side)
		{
			// New bitmap pixels are zero, which gives black. Each row is side × 3 bytes, and for
			// 700 (2100) and 900 (2700) that is already a multiple of 4, so rows need no padding:
			// 2100 × 700 = 1,470,000 and 2700 × 900 = 2,430,000 pixel bytes, which fall on either
			// side of the site's 2 MB limit.
			using (System.Drawing.Bitmap picture = new System.Drawing.Bitmap(side, side, System.Drawing.Imaging.PixelFormat.Format24bppRgb))
			using (MemoryStream file = new MemoryStream())
			{
				// Save writes the whole file, headers included. ToArray copies the bytes out
				// before the stream is disposed.
				picture.Save(file, System.Drawing.Imaging.ImageFormat.Bmp);
				return file.ToArray();
			}
		}

		[Fact]
		public void UploadTakesAPictureUpTo2MBAndRefusesALargerOne()
		{
			string html = Page("Demos/Resize.aspx");
			// Both uploads post back the same first-page html, so each starts from the page's
			// original state. The accepted file must come back as the selected option, which shows
			// it was added to the gallery and chosen.
			Assert.Matches("<option selected=\"selected\" value=\"\\d+\">Square.bmp</option>", Upload("Demos/Resize.aspx", html, "Square.bmp", Bmp(700)));
			Assert.Contains("File size cannot be larger than 2 MB.", Upload("Demos/Resize.aspx", html, "Large.bmp", Bmp(900)));
		}

		[Fact]
		public void AnUploadNamedWithAnAmpersandIsShown()
		{
			// Downloads the Lake sample from the gallery folder and reposts it under a name that
			// contains &.
			string html = Upload("Demos/Resize.aspx", Page("Demos/Resize.aspx"), "Rock&Roll.jpg", m_pClient.GetByteArrayAsync("Gallery/Lake.jpg").Result);
			// The option text in the answer is HTML-escaped, so ImageId is given
			// Rock&amp;Roll.jpg. The preview of that upload must then fill its 259-pixel-wide box.
			using (System.Drawing.Bitmap preview = Picture(Get("Handlers/BitmapResizeHandler.ashx?imageId=" + ImageId(html, "Rock&amp;Roll.jpg") + "&preview=True&width=259&height=259&quality=High", "image/jpeg")))
				Assert.Equal(259, preview.Width);
		}

		[Fact]
		public void ResizeGivesThePreviewInsideItsBoxAndTheSizesAsZip()
		{
			// pipeline=true opens the page's pipeline variant. The id found there is used with
			// both the bitmap handler and the pipeline handler.
			string id = ImageId(Page("Demos/Resize.aspx?pipeline=true"), "Lake.jpg");
			using (System.Drawing.Bitmap preview = Picture(Get("Handlers/BitmapResizeHandler.ashx?imageId=" + id + "&preview=True&width=259&height=259&quality=High", "image/jpeg")))
				Assert.Equal(259, preview.Width);
			// width and height are each given twice; the pairs 100x80 and 50x40 each ask for one
			// output size. The zip must hold the source followed by one PNG per pair, named with
			// its size.
			string[] files = ZipEntries(Get("Handlers/PipelineResizeHandler.ashx?imageId=" + id + "&preview=False&width=100&height=80&width=50&height=40&quality=Low&downloadToken=1", "application/zip"));
			Assert.Equal(new[] { "Lake.jpg", "Lake_100x80.png", "Lake_50x40.png" }, files);
		}

		[Fact]
		public void ResizeQualitiesGiveDifferentPictures()
		{
			string query = "Handlers/BitmapResizeHandler.ashx?imageId=" + ImageId(Page("Demos/Resize.aspx"), "Lake.jpg") + "&preview=True&width=259&height=259&quality=";
			// Each quality's JPEG bytes become a Base64 string, so Distinct compares content
			// rather than array references. Four distinct strings mean no two interpolation modes
			// gave the same file.
			string[] pictures = new[] { "NearestNeighbor", "Low", "Medium", "High" }.Select(quality => Convert.ToBase64String(Get(query + quality, "image/jpeg"))).ToArray();
			Assert.Equal(4, pictures.Distinct().Count());
		}

		[Fact]
		public void CropCutsTheRubberbandRectangle()
		{
			string html = Page("Demos/Crop.aspx");
			// Takes the first value made of four comma-separated integers, which is the
			// rubberband's initial rectangle. Its x, y, width and height are then sent back
			// unchanged as the cut.
			string[] rectangle = Regex.Match(html, "value=\"(\\d+,\\d+,\\d+,\\d+)\"").Groups[1].Value.Split(',');
			Assert.Equal(new[] { "282", "211", "461", "346" }, rectangle);
			string query = "imageId=" + ImageId(html, "Lake.jpg") + "&x=282&y=211&width=461&height=346";
			// The full download comes as octet-stream and must be exactly the rectangle's size.
			// The preview must fit its 220 box, and because the cut is wider than tall (461 >
			// 346), its width is the side that reaches 220.
			using (System.Drawing.Bitmap cropped = Picture(Get("Handlers/BitmapCropImageHandler.ashx?" + query + "&preview=False&downloadToken=1", "application/octet-stream")))
				Assert.Equal(new System.Drawing.Size(461, 346), cropped.Size);
			using (System.Drawing.Bitmap preview = Picture(Get("Handlers/BitmapCropImageHandler.ashx?" + query + "&preview=True&thumbWidth=220&thumbHeight=220", "image/jpeg")))
				Assert.Equal(220, preview.Width);
		}

		/// <summary>
		/// The pixels of the bottom-right quarter of the preview that the watermark text changes.
		/// </summary>
		private HashSet<System.Drawing.Point> WatermarkedPixels(string page, string handler, string picture)
		{
			// Both previews share the font options; only watermarkText differs between them.
			string query = "Handlers/" + handler + "?imageId=" + ImageId(Page("Demos/" + page), picture) + "&thumbWidth=400&thumbHeight=400&fontFamily=DejaVu%20Sans&fontSize=Big&isBold=true&isItalic=false&isUnderlined=false&fontColor=ff0000";
			HashSet<System.Drawing.Point> changed = new HashSet<System.Drawing.Point>();
			// The plain preview uses a single space (%20) as its text, so the two previews differ
			// in the drawn letters alone.
			using (System.Drawing.Bitmap plain = Picture(Get(query + "&preview=True&watermarkText=%20", "image/jpeg")))
			using (System.Drawing.Bitmap marked = Picture(Get(query + "&preview=True&watermarkText=Mill", "image/jpeg")))
			{
				// Scans rows from three quarters of the height down and columns from the middle
				// rightwards; for a 400x300 preview that is y 225–299 and x 200–399. Only red is
				// compared, and a pixel counts when red differs by more than 60, which is well
				// above JPEG noise.
				for (int y = marked.Height * 3 / 4; y < marked.Height; y++)
					for (int x = marked.Width / 2; x < marked.Width; x++)
						if (Math.Abs(marked.GetPixel(x, y).R - plain.GetPixel(x, y).R) > 60)
							changed.Add(new System.Drawing.Point(x, y));
			}
			return changed;
		}

		/// <summary>
		/// Runs three times: the bitmap way, the pipeline way, and the pipeline way in CMYK on the
		/// CMYK sample. Each run must change more than 20 pixels in the corner.
		/// </summary>
		[Theory]
		[InlineData("Watermarking.aspx", "BitmapWatermarkHandler.ashx", "Lake.jpg")]
		[InlineData("Watermarking.aspx?pipeline=true", "PipelineWatermarkHandler.ashx", "Lake.jpg")]
		[InlineData("Watermarking.aspx?pipeline=true&colorSpace=cmyk", "PipelineCmykWatermarkHandler.ashx", "CmykLake.jpg")]
		public void WatermarkWritesTheTextInTheCorner(string page, string handler, string picture)
		{
			int changed = WatermarkedPixels(page, handler, picture).Count;
			Assert.True(changed > 20, changed + " pixels changed");
		}

		/// <summary>
		/// The CMYK watermark colours the letters, as the RGB one does (it had coloured the box
		/// around them and left the letters see-through).
		/// </summary>
		[Fact]
		public void TheCmykWatermarkColoursTheLettersAsTheRgbOneDoes()
		{
			HashSet<System.Drawing.Point> rgb = WatermarkedPixels("Watermarking.aspx?pipeline=true", "PipelineWatermarkHandler.ashx", "Lake.jpg");
			HashSet<System.Drawing.Point> cmyk = WatermarkedPixels("Watermarking.aspx?pipeline=true&colorSpace=cmyk", "PipelineCmykWatermarkHandler.ashx", "CmykLake.jpg");
			// Counts the CMYK-changed pixels that also changed in the RGB run, and more than half
			// must coincide. With 280 CMYK pixels, 141 shared passes and 140 fails; an empty CMYK
			// set gives 0 > 0 and fails.
			int both = cmyk.Count(rgb.Contains);
			Assert.True(both > cmyk.Count / 2, both + " of " + cmyk.Count + " pixels as in RGB");
		}

		/// <summary>
		/// Adjust Colors' preview of the picture with brightness 0.3 is brighter than without.
		/// </summary>
		private void AssertBrightened(string id)
		{
			string query = "Handlers/BitmapAdjustColorsHandler.ashx?imageId=" + id + "&preview=True&thumbWidth=390&thumbHeight=390";
			// Only the green of the pixel at (10, 250) is compared, and it must rise by more than
			// 50. The 390 box must give a preview at least 251 pixels tall, or GetPixel throws.
			using (System.Drawing.Bitmap plain = Picture(Get(query, "image/jpeg")))
			using (System.Drawing.Bitmap brighter = Picture(Get(query + "&brightness=0.3", "image/jpeg")))
				Assert.True(brighter.GetPixel(10, 250).G > plain.GetPixel(10, 250).G + 50, plain.GetPixel(10, 250) + " " + brighter.GetPixel(10, 250));
		}

		[Fact]
		public void AdjustColorsBrightens()
		{
			AssertBrightened(ImageId(Page("Demos/AdjustColors.aspx"), "Lake.jpg"));
		}

		/// <summary>
		/// The picture uploaded to the page, under the page's name (the site renames a second upload
		/// of a name): its id there.
		/// </summary>
		private string UploadAs(string page, byte[] data)
		{
			// Names the upload after the page, so Resize.aspx gives Resize.jpg, then looks that
			// name up in the page that the upload returns.
			string name = Path.GetFileNameWithoutExtension(page) + ".jpg";
			return ImageId(Upload("Demos/" + page, Page("Demos/" + page), name, data), name);
		}

		/// <summary>
		/// A CMYK picture is resized and brightened as its colours show (its ink values read as
		/// colours gave white and darker).
		/// </summary>
		[Fact]
		public void ACmykUploadIsResizedAndBrightenedAsItsColoursShow()
		{
			// The gallery's CMYK sample is uploaded through the Resize page. The pixel at (50, 5)
			// must have green under 200, so it is not read out as near white.
			using (System.Drawing.Bitmap resized = Picture(Get("Handlers/BitmapResizeHandler.ashx?imageId=" + UploadAs("Resize.aspx", m_pClient.GetByteArrayAsync("Gallery/CmykLake.jpg").Result) + "&preview=True&width=259&height=259&quality=High", "image/jpeg")))
				Assert.True(resized.GetPixel(50, 5).G < 200, resized.GetPixel(50, 5).ToString());
			// The same file, uploaded through Adjust Colors, must brighten as the RGB sample does.
			AssertBrightened(UploadAs("AdjustColors.aspx", m_pClient.GetByteArrayAsync("Gallery/CmykLake.jpg").Result));
		}

		/// <summary>
		/// A palette PNG's download with brightness and contrast (libgdiplus gave no 32-bit copy of
		/// its pixels).
		/// </summary>
		[Fact]
		public void APalettePngIsDownloadedWithBrightnessAndContrast()
		{
			// Format8bppIndexed gives a palette bitmap, so the PNG saved from it is palette-based.
			MemoryStream png = new MemoryStream();
			using (System.Drawing.Bitmap picture = new System.Drawing.Bitmap(40, 30, System.Drawing.Imaging.PixelFormat.Format8bppIndexed))
				picture.Save(png, System.Drawing.Imaging.ImageFormat.Png);
			string id = ImageId(Upload("Demos/AdjustColors.aspx", Page("Demos/AdjustColors.aspx"), "Palette.png", png.ToArray()), "Palette.png");
			// preview=False asks for the full download, which comes as octet-stream. Only the
			// pixel at (5, 5) is compared.
			using (System.Drawing.Bitmap adjusted = Picture(Get("Handlers/BitmapAdjustColorsHandler.ashx?imageId=" + id + "&preview=False&brightness=0.3&contrast=0.2&downloadToken=1", "application/octet-stream")))
				Assert.Equal(System.Drawing.Color.FromArgb(66, 66, 66), adjusted.GetPixel(5, 5));
		}

		/// <summary>
		/// A 300-dpi picture keeps its resolution through the pages' transforms, and a channel is
		/// written as a grey picture.
		/// </summary>
		[Fact]
		public void TransformsAndChannelsKeepTheResolutionOfAnUpload()
		{
			MemoryStream jpeg = new MemoryStream();
			using (System.Drawing.Bitmap picture = new System.Drawing.Bitmap(40, 30, System.Drawing.Imaging.PixelFormat.Format24bppRgb))
				picture.Save(jpeg, System.Drawing.Imaging.ImageFormat.Jpeg);
			// The JFIF header's unit (dots per inch) and densities.
			byte[] file = jpeg.ToArray();
			// The offsets follow the JFIF APP0 layout after the two-byte start marker: 2 bytes of
			// marker, 2 of length, 5 of identifier and 2 of version put the unit byte at 13 and
			// the X and Y densities at 14–15 and 16–17. This relies on the encoder writing that
			// segment first.
			file[13] = 1;
			// Densities are big-endian: 300 & 0xFF = 44 goes in the low bytes 15 and 17, and 300
			// >> 8 = 1 goes in the high bytes 14 and 16.
			file[15] = file[17] = 300 & 0xFF;
			file[14] = file[16] = 300 >> 8;
			// Each entry is page|handler query. The same 300-dpi file is uploaded through each
			// page and run through that page's handler at 20x15.
			foreach (string query in new[] { "Resize.aspx|BitmapResizeHandler.ashx?preview=True&width=20&height=15&quality=High", "AdjustColors.aspx|BitmapAdjustColorsHandler.ashx?preview=True&thumbWidth=20&thumbHeight=15&brightness=0.3", "ChannelSplitter.aspx|PipelineExtractChannelHandler.ashx?preview=True&channel=2&thumbWidth=20&thumbHeight=15" })
			{
				string[] parts = query.Split('|');
				// The handler part already carries its ?, so the id is joined with &. Expected and
				// actual are compared as one string, so a failure names the page along with its
				// resolution and format. The channel page's result must read as 8-bit indexed; the
				// others must read as 24-bit RGB.
				using (System.Drawing.Bitmap result = Picture(Get("Handlers/" + parts[1] + "&imageId=" + UploadAs(parts[0], file), "image/jpeg")))
					Assert.Equal(parts[0] + " 300 " + (parts[0].StartsWith("Channel") ? System.Drawing.Imaging.PixelFormat.Format8bppIndexed : System.Drawing.Imaging.PixelFormat.Format24bppRgb), parts[0] + " " + result.HorizontalResolution + " " + result.PixelFormat);
			}
		}

		/// <summary>
		/// A 300-dpi CMYK picture keeps its resolution where something is drawn onto it: Combine the
		/// Bitmap way, and the CMYK watermark's download.
		/// </summary>
		[Fact]
		public void DrawingOnACmykUploadKeepsItsResolution()
		{
			// The extra segment is spliced in after the first two bytes (start of image), so the
			// file's own segments follow unchanged.
			byte[] lake = m_pClient.GetByteArrayAsync("Gallery/CmykLake.jpg").Result;
			// A JFIF header after the start of image: 300 dots per inch across and down.
			byte[] file = lake.Take(2).Concat(new byte[] { 0xFF, 0xE0, 0, 16, 0x4A, 0x46, 0x49, 0x46, 0, 1, 1, 1, 1, 44, 1, 44, 0, 0 }).Concat(lake.Skip(2)).ToArray();
			// Combine uses the upload as background with a fixed 1024x768 placement and a 120x80
			// foreground. The CMYK watermark uses the same font query as WatermarkedPixels.
			foreach (string query in new[] { "CombineImages.aspx|BitmapCombineHandler.ashx?bgCenterX=512&bgCenterY=384&bgWidth=1024&bgHeight=768&fgCenterX=100&fgCenterY=100&fgWidth=120&fgHeight=80&fgAngle=0", "Watermarking.aspx?pipeline=true&colorSpace=cmyk|PipelineCmykWatermarkHandler.ashx?thumbWidth=400&thumbHeight=400&fontFamily=DejaVu%20Sans&fontSize=Big&isBold=true&isItalic=false&isUnderlined=false&fontColor=ff0000&watermarkText=Mill" })
			{
				string[] parts = query.Split('|');
				// The download is written to a unique temporary file so the library's own Bitmap
				// can open it by path. That Bitmap reports the pixel format that is expected as
				// Format32bppCmyk.
				string path = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") + ".jpg");
				File.WriteAllBytes(path, Get("Handlers/" + parts[1] + "&preview=False&downloadToken=1&imageId=" + UploadAs(parts[0], file), "application/octet-stream"));
				using (Dalrivex.GraphicsMill.Bitmap result = new Dalrivex.GraphicsMill.Bitmap(path))
					Assert.Equal(parts[0] + " 300 Format32bppCmyk", parts[0] + " " + result.HorizontalResolution + " " + result.PixelFormat);
			}
		}

		[Fact]
		public void AutoContrastStretchesAllChannelsAlikeSoHuesStay()
		{
			string query = "Handlers/BitmapAdjustColorsHandler.ashx?imageId=" + ImageId(Page("Demos/AdjustColors.aspx"), "Lake.jpg") + "&preview=True&thumbWidth=390&thumbHeight=390";
			using (System.Drawing.Bitmap plain = Picture(Get(query, "image/jpeg")))
			using (System.Drawing.Bitmap stretched = Picture(Get(query + "&autoContrast=true", "image/jpeg")))
			{
				// Compares one pixel at (10, 10). Auto contrast must lower red by more than 10,
				// while GetHue, in degrees, may move by less than 5.
				System.Drawing.Color before = plain.GetPixel(10, 10), after = stretched.GetPixel(10, 10);
				Assert.True(after.R < before.R - 10, before + " " + after);
				Assert.True(Math.Abs(after.GetHue() - before.GetHue()) < 5, before + " " + after);
			}
		}

		[Fact]
		public void CmykToRgbNamesTheProfilesAndConvertsBothWays()
		{
			string html = Page("Demos/ConvertingCmykToRgb.aspx");
			Assert.Contains("Artifex CMYK SWOP Profile", html);
			// The handler name is the only place the query contains "Bitmap", since the id is
			// digits; Replace therefore switches just the handler to its pipeline form.
			string query = "Handlers/BitmapHighQualityCmykToRgbHandler.ashx?imageId=" + ImageId(html, "CmykLake.jpg");
			using (System.Drawing.Bitmap managed = Picture(Get(query + "&preview=True&thumbWidth=290&thumbHeight=290&colorManagement=on", "image/jpeg")))
				Assert.Equal(290, managed.Width);
			// The pipeline download must be a zip with three entries whose names do not begin with
			// '['.
			Assert.Equal(3, ZipEntries(Get(query.Replace("Bitmap", "Pipeline") + "&preview=False&downloadToken=1", "application/zip")).Length);
		}

		[Fact]
		public void MetadataShowsExifIptcXmpAndTheThumbnail()
		{
			string html = Page("Demos/Metadata.aspx");
			Assert.Contains("Sample camera", html);
			Assert.Contains("Springfield", html);
			Assert.Contains("Lake at dusk", html);
			// The thumbnail handler answers in BMP. Asked for a 160x120 box, it must return 80x60,
			// so the stored thumbnail is not enlarged to fill the box.
			using (System.Drawing.Bitmap thumbnail = Picture(Get("Handlers/BitmapMetadataThumbnailHandler.ashx?imageId=" + ImageId(html, "Lake.jpg") + "&preview=True&thumbWidth=160&thumbHeight=120", "image/bmp")))
				Assert.Equal(new System.Drawing.Size(80, 60), thumbnail.Size);
		}

		[Fact]
		public void MetadataShowsTheXmpOfThePictureViewedOnly()
		{
			MemoryStream jpeg = new MemoryStream();
			using (System.Drawing.Bitmap picture = new System.Drawing.Bitmap(40, 30))
				picture.Save(jpeg, System.Drawing.Imaging.ImageFormat.Jpeg);
			// The APP1 payload is the XMP namespace identifier, a zero byte, then the XML packet,
			// which is how XMP is laid out in JPEG.
			byte[] xmp = System.Text.Encoding.UTF8.GetBytes("http://ns.adobe.com/xap/1.0/\0<x:xmpmeta xmlns:x=\"adobe:ns:meta/\"><rdf:RDF xmlns:rdf=\"http://www.w3.org/1999/02/22-rdf-syntax-ns#\">"
				+ "<rdf:Description rdf:about=\"\" xmlns:dc=\"http://purl.org/dc/elements/1.1/\"><dc:title><rdf:Alt><rdf:li xml:lang=\"x-default\">Pier at noon</rdf:li></rdf:Alt></dc:title></rdf:Description></rdf:RDF></x:xmpmeta>");
			// The segment length counts its own two bytes but not the marker. For a 400-byte
			// payload it is 402, written as the high byte 402 >> 8 = 1, then the low byte
			// (byte)402 = 146, right after the start-of-image marker.
			byte[] file = jpeg.ToArray().Take(2).Concat(new byte[] { 0xFF, 0xE1, (byte)((xmp.Length + 2) >> 8), (byte)(xmp.Length + 2) }).Concat(xmp).Concat(jpeg.ToArray().Skip(2)).ToArray();
			string answer = Upload("Demos/Metadata.aspx", Page("Demos/Metadata.aspx"), "Pier.jpg", file);
			Assert.Contains("Pier at noon", answer);
			// The answer must show the uploaded picture's title and not the Lake sample's, so the
			// previous picture's metadata is not shown alongside.
			Assert.DoesNotContain("Lake at dusk", answer);
		}

		[Fact]
		public void ChannelSplitterGivesEachChannelAndTheZip()
		{
			string html = Page("Demos/ChannelSplitter.aspx");
			string id = ImageId(html, "Lake.jpg");
			// The page must already carry the red channel's link, with channel=2 in its query.
			Assert.Contains("channel=2&thumbWidth=120", html);
			using (System.Drawing.Bitmap red = Picture(Get("Handlers/PipelineExtractChannelHandler.ashx?imageId=" + id + "&preview=True&channel=2&thumbWidth=120&thumbHeight=120", "image/jpeg")))
			{
				// At (90, 20) the red-channel preview must be bright and nearly grey (R close to
				// B), because one channel is drawn in grey.
				System.Drawing.Color sun = red.GetPixel(90, 20);
				Assert.True(sun.R > 200 && Math.Abs(sun.R - sun.B) < 10, sun.ToString());
			}
			// The page's link, after a postback that keeps the picture (an upload that it refuses).
			string answer = Upload("Demos/ChannelSplitter.aspx", html, "Notes.txt", new byte[] { 0x41 });
			// In the page the link is relative to Demos/, so ../ is dropped to make it relative to
			// the site base. HtmlDecode turns &amp; in the href back into &.
			string link = WebUtility.HtmlDecode(Regex.Match(answer, "href=\"\\.\\./(Handlers/[^\"]*)\">Download channels").Groups[1].Value);
			// The zip holds the source first, then red, green and blue as JPEGs named after their
			// channel.
			Assert.Equal(new[] { "Lake.jpg", "Lake.ChannelRed.jpeg", "Lake.ChannelGreen.jpeg", "Lake.ChannelBlue.jpeg" }, ZipEntries(Get(link, "application/zip")));
		}

		[Theory]
		[InlineData("CombineImages.aspx", "BitmapCombineHandler.ashx")]
		[InlineData("CombineImages.aspx?pipeline=true", "PipelineCombineHandler.ashx")]
		public void CombineLaysThePictureWhereItIsPlaced(string page, string handler)
		{
			string html = Page("Demos/" + page);
			Assert.Contains("data-name=\"ForegroundImage\"", html);
			// The background fills 551x413 around its middle (275.5 = 551 / 2, and 200 is close to
			// 413 / 2). The foreground is a 120x80 box centred at (100, 100) with no rotation.
			string query = "Handlers/" + handler + "?imageId=" + ImageId(html, "Lake.jpg") + "&preview=False&bgCenterX=275.5&bgCenterY=200&bgWidth=551&bgHeight=413&fgCenterX=100&fgCenterY=100&fgWidth=120&fgHeight=80&fgAngle=0&downloadToken=1";
			using (System.Drawing.Bitmap combined = Picture(Get(query, "application/octet-stream")))
			{
				// The downloaded pixel at (261, 152) must be strong in red and green and low in
				// blue.
				System.Drawing.Color overlay = combined.GetPixel(261, 152);
				Assert.True(overlay.R > 200 && overlay.G > 150 && overlay.B < 80, overlay.ToString());
			}
		}

		[Fact]
		public void SourceTabListsTheFilesAndShowsTheirSnippet()
		{
			// The demo page is visited first, in the same session. The source handler is then
			// asked for the Resize key's file list and for one file's text.
			Page("Demos/Resize.aspx");
			Assert.Contains("file=BitmapResizeHandler.ashx.cs", Page("Handlers/SourceCodeHandler.ashx?key=Resize"));
			Assert.Contains("bitmap.Transforms.Resize(width, height, interpolationMode);", Page("Handlers/SourceCodeHandler.ashx?key=Resize&file=BitmapResizeHandler.ashx.cs"));
		}
	}
}
