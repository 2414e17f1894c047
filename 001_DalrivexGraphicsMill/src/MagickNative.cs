using System;
using System.IO;
using System.Runtime.InteropServices;

namespace Dalrivex.GraphicsMill
{
	/// <summary>
	/// Loads ImageMagick's native library on Linux with its own symbols first (RTLD_DEEPBIND). Its
	/// built-in GLib otherwise binds to the system GLib that libgdiplus has loaded, and the process
	/// aborts ("cannot register existing type 'gchar'"). The later load by Magick.NET finds it.
	/// Mono then opens it into the global scope, where libgdiplus would bind its Fontconfig calls
	/// that are still unresolved to ImageMagick's built-in copy and find no fonts: so libgdiplus
	/// and what it uses are bound completely (RTLD_NOW) before.
	/// </summary>
	internal static class MagickNative
	{
		private const int RTLD_NOW = 2;
		private const int RTLD_GLOBAL = 0x100;
		private const int RTLD_DEEPBIND = 8;

		[DllImport("libdl.so.2")]
		private static extern IntPtr dlopen(string fileName, int flags);

		private static bool s_bLoaded;

		public static void EnsureLoaded()
		{
			if (s_bLoaded || Environment.OSVersion.Platform != PlatformID.Unix)
				return;
			s_bLoaded = true;
			dlopen("libgdiplus.so.0", RTLD_NOW | RTLD_GLOBAL);
			string architecture = RuntimeInformation.OSArchitecture == Architecture.Arm64 ? "arm64" : "x64";
			// CodeBase: the folder the assembly came from, also when ASP.NET runs a shadow copy of it.
			string path = Path.Combine(Path.GetDirectoryName(new Uri(typeof(ImageMagick.MagickImage).Assembly.CodeBase).LocalPath), "libMagick.Native-Q8-" + architecture + ".dll.so");
			if (File.Exists(path))
				dlopen(path, RTLD_NOW | RTLD_DEEPBIND);
		}
	}
}
