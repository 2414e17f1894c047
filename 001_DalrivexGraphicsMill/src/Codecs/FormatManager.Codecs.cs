using System;
using System.Collections.Generic;
using System.IO;

namespace Dalrivex.GraphicsMill.Codecs
{
	public sealed partial class FormatManager
	{
		/// <summary>
		/// The formats that GDI+ reads and writes. A reader or writer of this library for one of
		/// them joins s_pReaders or s_pWriters with a higher CodecPriority.
		/// </summary>
		private static readonly CodecInfo[] s_aGdiplusFormats = new CodecInfo[]
		{
			new CodecInfo(MediaFormat.Bmp, "BMP", "BMP Files", "*.bmp"),
			new CodecInfo(MediaFormat.Jpeg, "JPEG", "JPEG Files", "*.jpg;*.jpeg;*.jpe"),
			new CodecInfo(MediaFormat.Png, "PNG", "PNG Files", "*.png"),
			new CodecInfo(MediaFormat.Gif, "GIF", "GIF Files", "*.gif"),
			new CodecInfo(MediaFormat.Tiff, "TIFF", "TIFF Files", "*.tif;*.tiff"),
		};

		private static readonly List<FormatReader> s_pReaders = new List<FormatReader>(Array.ConvertAll(s_aGdiplusFormats, delegate(CodecInfo info) { return (FormatReader)new GdiplusReader(info); }));
		private static readonly List<FormatWriter> s_pWriters = new List<FormatWriter>(Array.ConvertAll(s_aGdiplusFormats, delegate(CodecInfo info) { return (FormatWriter)new GdiplusWriter(info); }));
		private static readonly List<IAddonModule> s_pAddons = new List<IAddonModule>();

		/// <summary>
		/// Registers the custom readers and writers (public classes with a public parameterless
		/// constructor) of the add-on's assembly, so that their formats open and save by name.
		/// </summary>
		public static void LoadAddon(IAddonModule addon)
		{
			if (addon == null)
				throw new ArgumentNullException("addon");

			lock (s_pReaders)
			{
				if (s_pAddons.Contains(addon))
					return;
				s_pAddons.Add(addon);
				foreach (Type type in addon.GetType().Assembly.GetExportedTypes())
				{
					if (type.IsAbstract || type.GetConstructor(Type.EmptyTypes) == null)
						continue;
					if (type.IsSubclassOf(typeof(CustomFormatReader)))
						s_pReaders.Add((FormatReader)Activator.CreateInstance(type));
					else if (type.IsSubclassOf(typeof(CustomFormatWriter)))
						s_pWriters.Add((FormatWriter)Activator.CreateInstance(type));
				}
			}
		}

		/// <summary>
		/// Opens the file with the reader of its extension that takes its data, trying higher
		/// priorities first; when none takes it, the first one opens it and tells what is wrong.
		/// </summary>
		public static FormatReader CreateFormatReader(string fileName)
		{
			if (fileName == null)
				throw new ArgumentNullException("fileName");

			List<FormatReader> candidates = new List<FormatReader>();
			lock (s_pReaders)
				foreach (FormatReader reader in s_pReaders)
					if (reader._Info.Matches(fileName))
						candidates.Add(reader);
			if (candidates.Count == 0)
				throw new MediaUnsupportedException();
			candidates.Sort(delegate(FormatReader a, FormatReader b) { return b.CodecPriority.CompareTo(a.CodecPriority); });

			FormatReader chosen = candidates[0];
			using (FileStream stream = File.OpenRead(fileName))
			{
				foreach (FormatReader candidate in candidates)
				{
					stream.Position = 0;
					if (candidate._IsSupported(stream))
					{
						chosen = candidate;
						break;
					}
				}
			}

			FormatReader result = (FormatReader)chosen.Clone();
			result.Open(fileName);
			return result;
		}

		/// <summary>
		/// Creates the file and opens on it the writer of its extension.
		/// </summary>
		public static FormatWriter CreateFormatWriter(string fileName)
		{
			if (fileName == null)
				throw new ArgumentNullException("fileName");

			FormatWriter result = (FormatWriter)FindWriter(delegate(FormatWriter writer) { return writer._Info.Matches(fileName); }).Clone();
			result.Open(fileName);
			return result;
		}

		/// <summary>
		/// A new writer, not open, for the media format.
		/// </summary>
		internal static FormatWriter CreateFormatWriter(long mediaFormat)
		{
			return (FormatWriter)FindWriter(delegate(FormatWriter writer) { return writer.MediaFormat == mediaFormat; }).Clone();
		}

		private static FormatWriter FindWriter(Predicate<FormatWriter> match)
		{
			FormatWriter found = null;
			lock (s_pReaders)
				foreach (FormatWriter writer in s_pWriters)
					if (match(writer) && (found == null || writer.CodecPriority > found.CodecPriority))
						found = writer;
			if (found == null)
				throw new MediaUnsupportedException();
			return found;
		}

		public static string FilterStringForSave
		{
			get
			{
				List<string> filters = new List<string>();
				lock (s_pReaders)
					foreach (FormatWriter writer in s_pWriters)
						if (!filters.Contains(writer._Info.DialogFilter))
							filters.Add(writer._Info.DialogFilter);
				return string.Join("|", filters.ToArray());
			}
		}

		/// <summary>
		/// The dialog filter entries of the formats that load, one for each format.
		/// </summary>
		private static string[] LoadFilters
		{
			get
			{
				List<string> filters = new List<string>();
				lock (s_pReaders)
					foreach (FormatReader reader in s_pReaders)
						if (!filters.Contains(reader._Info.DialogFilter))
							filters.Add(reader._Info.DialogFilter);
				return filters.ToArray();
			}
		}

		public static long[] SupportedMediaFormatsForLoad
		{
			get
			{
				List<long> formats = new List<long>();
				lock (s_pReaders)
					foreach (FormatReader reader in s_pReaders)
						if (!formats.Contains(reader.MediaFormat))
							formats.Add(reader.MediaFormat);
				return formats.ToArray();
			}
		}

		/// <summary>
		/// The file patterns of the media format, such as "*.tif;*.tiff".
		/// </summary>
		public static string GetFilterString(long mediaFormat)
		{
			return FindInfo(mediaFormat).FilterString;
		}

		public static string GetFormatDescription(long mediaFormat)
		{
			return FindInfo(mediaFormat).Description;
		}

		private static CodecInfo FindInfo(long mediaFormat)
		{
			lock (s_pReaders)
			{
				foreach (FormatReader reader in s_pReaders)
					if (reader.MediaFormat == mediaFormat)
						return reader._Info;
				foreach (FormatWriter writer in s_pWriters)
					if (writer.MediaFormat == mediaFormat)
						return writer._Info;
			}
			throw new MediaUnsupportedException();
		}
	}
}
