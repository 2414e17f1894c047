using System;
using System.Collections.Specialized;
using System.Net;
using System.Text;
using System.Text.RegularExpressions;
using Xunit;

namespace CSharpTests
{
	/// <summary>
	/// The 024 site through the host that hosting/start.sh runs (.ci/run starts it; the port is
	/// GRAPHICSMILL_PORT, 8024 by default): pages as a browser gets them, remote calls as the
	/// BitmapViewer's script posts them, images as the browser loads them.
	/// </summary>
	public class GraphicsMillWebCSTests
	{
		private static readonly string Site = "http://127.0.0.1:" + (Environment.GetEnvironmentVariable("GRAPHICSMILL_PORT") ?? "8024") + "/GraphicsMillWebCS/";

		private static string Get(string page)
		{
			using (WebClient client = new WebClient())
				return client.DownloadString(Site + page);
		}

		/// <summary>
		/// Posts the page's form back, with its hidden fields and the given values.
		/// </summary>
		private static string Post(string page, string html, NameValueCollection values)
		{
			NameValueCollection form = new NameValueCollection();
			foreach (Match m in Regex.Matches(html, "<input type=\"hidden\" name=\"([^\"]+)\" id=\"[^\"]*\" value=\"([^\"]*)\""))
				form[m.Groups[1].Value] = WebUtility.HtmlDecode(m.Groups[2].Value);
			foreach (string name in values)
				form[name] = values[name];
			using (WebClient client = new WebClient())
				return Encoding.UTF8.GetString(client.UploadValues(Site + page, form));
		}

		/// <summary>
		/// Calls a [RemoteScriptingMethod] of the page through BitmapViewer1; returns the viewer's new image.
		/// </summary>
		private static System.Drawing.Bitmap Call(string page, ref string html, string method, params int[] args)
		{
			string data = method;
			foreach (int arg in args)
				data += "\n" + arg;
			string answer = Post(page, html, new NameValueCollection { { "__BitmapViewer1_Callback", data } });
			// gmCallbackDone(viewer, return value, error, state): no error.
			Assert.Equal("", Regex.Match(answer, "gmCallbackDone\\(\"BitmapViewer1\", \"[^\"]*\", \"([^\"]*)\"").Groups[1].Value);
			return ImageOf(answer);
		}

		private static System.Drawing.Bitmap ImageOf(string html)
		{
			string url = Regex.Match(html, "url:\"([^\"]+)\"").Groups[1].Value;
			using (WebClient client = new WebClient())
				return new System.Drawing.Bitmap(new System.IO.MemoryStream(client.DownloadData("http://127.0.0.1:" + new Uri(Site).Port + url)));
		}

		private static int Redness(System.Drawing.Bitmap image, int x, int y)
		{
			System.Drawing.Color c = image.GetPixel(x, y);
			return c.R - (c.G + c.B) / 2;
		}

		[Fact]
		public void DefaultPageTransfersToTheExpiredPageWithoutALicence()
		{
			Assert.Contains("Evaluation time period has expired", Get("Default.aspx"));
		}

		[Fact]
		public void SimplePointsTheProcessedImageAtTheChosenEffect()
		{
			string html = Get("Simple.aspx");
			string answer = Post("Simple.aspx", html, new NameValueCollection { { "__EVENTTARGET", "DropDownListTransform" }, { "DropDownListTransform", "Mosaic" } });
			Assert.Contains("id=\"ImageProcessed\" src=\"SimpleImage.aspx?transform=Mosaic\"", answer);
		}

		[Fact]
		public void PhotoCroppingCropsTheViewersBitmapToTheRectangle()
		{
			string html = Get("PhotoCropping.aspx");
			Assert.Contains("name=\"__RectangleRubberband1_Rectangle\" id=\"__RectangleRubberband1_Rectangle\" value=\"0,13,320,213\"", html);
			using (System.Drawing.Bitmap image = Call("PhotoCropping.aspx", ref html, "Crop", 90, 60, 60, 40))
			{
				Assert.Equal(new System.Drawing.Size(60, 40), image.Size);
				// The building's wall (brick red) filled the rectangle's top left.
				Assert.True(Redness(image, 5, 30) > 60);
			}
		}

		[Fact]
		public void RedEyeRemovalFixesTheEyesAndUndoesAndRedoes()
		{
			string html = Get("RedEyeRemoval.aspx");
			int before;
			using (System.Drawing.Bitmap image = ImageOf(html))
				before = Redness(image, 92, 95);
			Assert.True(before > 150);
			using (System.Drawing.Bitmap image = Call("RedEyeRemoval.aspx", ref html, "RemoveRedEyeSemiautomatically", 40, 20, 160, 160))
				Assert.True(Redness(image, 92, 95) < before / 2 && Redness(image, 148, 95) < before / 2);
			using (System.Drawing.Bitmap image = Call("RedEyeRemoval.aspx", ref html, "Undo"))
				Assert.True(Redness(image, 92, 95) > 150);
			using (System.Drawing.Bitmap image = Call("RedEyeRemoval.aspx", ref html, "Redo"))
				Assert.True(Redness(image, 92, 95) < before / 2);

			// The eye point is relative to the face rectangle.
			html = Get("RedEyeRemoval.aspx");
			using (System.Drawing.Bitmap image = Call("RedEyeRemoval.aspx", ref html, "RemoveRedEyeManually", 40, 20, 160, 160, 108, 75))
				Assert.True(Redness(image, 148, 95) < before / 2 && Redness(image, 92, 95) > 150);
		}

		[Fact]
		public void TiffViewerShowsEachPageAndKeepsTheZoom()
		{
			string html = Get("TiffViewer.aspx");
			Assert.Equal(3, Regex.Matches(html, "<img name=\"thumb\" src=\"/GraphicsMillWebCS/Cache/[0-9a-f]+\\.jpg\"").Count);
			System.Drawing.Color page1, page2;
			using (System.Drawing.Bitmap image = ImageOf(html))
				page1 = image.GetPixel(100, 170);
			string answer = Post("TiffViewer.aspx", html, new NameValueCollection { { "__BitmapViewer1_Callback", "LoadFrame\n1" }, { "__BitmapViewer1_Zoom", "2" },
				// What the navigator's script puts in its fields.
				{ "__ZoomRectangleNavigator1_OutlineColor", "Black" }, { "__ZoomRectangleNavigator1_OutlineStyle", "Dashed" }, { "__ZoomRectangleNavigator1_OutlineWidth", "1" } });
			Assert.Contains("zoom:2,", answer);
			using (System.Drawing.Bitmap image = ImageOf(answer))
				page2 = image.GetPixel(100, 170);
			// Page 2 holds a circle where page 1 is blank.
			Assert.NotEqual(page1.ToArgb(), page2.ToArgb());
		}
	}
}
