using System;
using System.Collections.Generic;
using System.IO;

namespace Dalrivex.GraphicsMill.WinControls
{
	public enum StandardFolder
	{
		MyPictures,
	}

	/// <summary>
	/// An item of the file system (a folder or a file), found by path or as a standard folder.
	/// </summary>
	public class Pidl
	{
		private readonly string m_strPath;

		private Pidl(string path)
		{
			m_strPath = path;
		}

		/// <summary>
		/// My Pictures is the user's Pictures folder, or the home folder where there is none.
		/// </summary>
		public static Pidl Create(StandardFolder folder)
		{
			string path = Environment.GetFolderPath(Environment.SpecialFolder.MyPictures);
			if (string.IsNullOrEmpty(path) || !Directory.Exists(path))
				path = Environment.GetFolderPath(Environment.SpecialFolder.UserProfile);
			return new Pidl(path);
		}

		/// <summary>
		/// Null when nothing exists at the path.
		/// </summary>
		public static Pidl Create(string path)
		{
			if (string.IsNullOrEmpty(path) || (!Directory.Exists(path) && !File.Exists(path)))
				return null;
			return new Pidl(System.IO.Path.GetFullPath(path));
		}

		public string Path
		{
			get
			{
				return m_strPath;
			}
		}

		/// <summary>
		/// A folder's subfolders, then its files, each sorted by name; a file has none.
		/// </summary>
		public Pidl[] Items
		{
			get
			{
				List<Pidl> items = new List<Pidl>();
				if (Directory.Exists(m_strPath))
				{
					string[] directories = Directory.GetDirectories(m_strPath);
					string[] files = Directory.GetFiles(m_strPath);
					Array.Sort(directories, StringComparer.OrdinalIgnoreCase);
					Array.Sort(files, StringComparer.OrdinalIgnoreCase);
					foreach (string path in directories)
						items.Add(new Pidl(path));
					foreach (string path in files)
						items.Add(new Pidl(path));
				}
				return items.ToArray();
			}
		}
	}
}
