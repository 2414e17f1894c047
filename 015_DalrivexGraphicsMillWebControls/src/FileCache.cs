using System;
using System.IO;
using System.Web;

namespace Dalrivex.GraphicsMill.WebControls
{
	/// <summary>
	/// A folder of the web application, Cache/, whose files the browser may load: pages write
	/// images there under unique names and hand out their URLs.
	/// </summary>
	public sealed class FileCache
	{
		private const string PublicCacheFolder = "Cache";

		private static FileCache _instance;

		private FileCache()
		{
		}

		public static FileCache GetInstance()
		{
			if (_instance == null)
				_instance = new FileCache();
			return _instance;
		}

		/// <summary>
		/// A new unique file name with the given extension (".jpg"), for the public cache.
		/// </summary>
		public string GetPublicTempFileName(string extension)
		{
			return Guid.NewGuid().ToString("N") + extension;
		}

		/// <summary>
		/// The physical path of a file of the public cache; the folder is made if missing.
		/// </summary>
		public string GetAbsolutePublicCachePath(string fileName)
		{
			string folder = Path.Combine(HttpRuntime.AppDomainAppPath, PublicCacheFolder);
			Directory.CreateDirectory(folder);
			return Path.Combine(folder, fileName);
		}

		/// <summary>
		/// The URL of a file of the public cache.
		/// </summary>
		public string GetRelativePublicCachePath(string fileName)
		{
			return VirtualPathUtility.ToAbsolute("~/" + PublicCacheFolder + "/" + fileName);
		}
	}
}
