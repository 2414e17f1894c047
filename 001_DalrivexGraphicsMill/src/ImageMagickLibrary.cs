using System;
using System.IO;
using System.Runtime.InteropServices;

namespace Dalrivex.GraphicsMill
{
	/// <summary>
	/// ImageMagick's native library for Linux holds its own copies of GLib, Fontconfig, FreeType,
	/// libtiff and others, and Mono opens it into the global scope. Opened after libgdiplus, its
	/// calls would bind to the system's copies and abort the process; opened before, libgdiplus
	/// would bind to its copies and find no fonts. So libgdiplus is loaded first, then ImageMagick's
	/// library with RTLD_DEEPBIND, which keeps it to its own copies. Called before the library's
	/// first use of ImageMagick.
	/// </summary>
	internal static class ImageMagickLibrary
	{
		private const int RTLD_NOW = 2;
		private const int RTLD_DEEPBIND = 8;
		private static bool s_blnLoaded;

		[DllImport("libdl.so.2")]
		private static extern IntPtr dlopen(string fileName, int flags);

		internal static void Load()
		{
			lock (typeof(ImageMagickLibrary))
			{
				if (s_blnLoaded)
					return;
				s_blnLoaded = true;
				if (Environment.OSVersion.Platform != PlatformID.Unix)
					return;
				new System.Drawing.Bitmap(1, 1).Dispose();
				string folder = Path.GetDirectoryName(typeof(ImageMagick.MagickImage).Assembly.Location);
				foreach (string architecture in new string[] { "x64", "arm64" })
				{
					string path = Path.Combine(folder, "libMagick.Native-Q8-" + architecture + ".dll.so");
					if (File.Exists(path))
						dlopen(path, RTLD_NOW | RTLD_DEEPBIND);
				}
			}
		}
	}
}
