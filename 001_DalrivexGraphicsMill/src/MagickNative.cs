using System;
using System.IO;
using System.Runtime.InteropServices;

namespace Dalrivex.GraphicsMill
{
	/// <summary>
	/// Loads ImageMagick's native library on Linux with its own symbols first (RTLD_DEEPBIND). Its
	/// built-in GLib otherwise binds to the system GLib that libgdiplus has loaded, and the process
	/// aborts ("cannot register existing type 'gchar'"). The later load by Magick.NET finds it.
	/// Mono then opens it into the global scope, where a libgdiplus loaded after it would bind to
	/// its Fontconfig and find no fonts: so libgdiplus is loaded first.
	/// </summary>
	internal static class MagickNative
	{
		private const int RTLD_NOW = 2;
		private const int RTLD_DEEPBIND = 8;

		[DllImport("libdl.so.2")]
		private static extern IntPtr dlopen(string fileName, int flags);

		private static bool s_bLoaded;

		public static void EnsureLoaded()
		{
			if (s_bLoaded || Environment.OSVersion.Platform != PlatformID.Unix)
				return;
			s_bLoaded = true;
			new System.Drawing.Bitmap(1, 1).Dispose();
			string architecture = RuntimeInformation.OSArchitecture == Architecture.Arm64 ? "arm64" : "x64";
			string path = Path.Combine(Path.GetDirectoryName(typeof(ImageMagick.MagickImage).Assembly.Location), "libMagick.Native-Q8-" + architecture + ".dll.so");
			if (File.Exists(path))
				dlopen(path, RTLD_NOW | RTLD_DEEPBIND);
		}
	}
}
