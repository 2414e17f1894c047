namespace Dalrivex.GraphicsMill.Codecs
{
	/// <summary>
	/// The metadata of a media file, keyed by ID3v2 frame identifiers as numbers (the first
	/// character in the low byte: 'TIT2' is 844253524). The tags of any container take the key of
	/// their ID3 frame; 'SYLT' holds the synchronised lyrics (ID3SynchronisedLyrics).
	/// </summary>
	public class MediaProcessorMetadataDictionary : MetadataDictionary
	{
		/// <summary>
		/// Triples of a tag's name (as ffprobe gives it), its ID3 frame and its description.
		/// </summary>
		private static readonly string[] s_astrTags =
		{
			"title", "TIT2", "Title",
			"artist", "TPE1", "Artist",
			"album", "TALB", "Album",
			"album_artist", "TPE2", "Album artist",
			"composer", "TCOM", "Composer",
			"genre", "TCON", "Genre",
			"date", "TYER", "Year",
			"track", "TRCK", "Track",
			"copyright", "TCOP", "Copyright",
			"comment", "COMM", "Comment",
			"description", "TIT3", "Description",
			"encoder", "TSSE", "Encoder",
			"", "SYLT", "Synchronised lyrics",
			"", "APIC", "Attached picture",
		};

		public override string GetKeyDescription(object key)
		{
			long code = ToKey(key);
			for (int i = 0; i < s_astrTags.Length; i += 3)
				if (_Key(s_astrTags[i + 1]) == code)
					return s_astrTags[i + 2];
			return new string(new char[] { (char)(code & 0xFF), (char)(code >> 8 & 0xFF), (char)(code >> 16 & 0xFF), (char)(code >> 24 & 0xFF) });
		}

		/// <summary>
		/// The key of an ID3 frame identifier.
		/// </summary>
		internal static long _Key(string frameId)
		{
			return frameId[0] | frameId[1] << 8 | frameId[2] << 16 | (long)frameId[3] << 24;
		}

		/// <summary>
		/// Puts the value of a tag that ffprobe names under its ID3 frame's key; other tags are
		/// left out.
		/// </summary>
		internal void _AddTag(string name, string value)
		{
			for (int i = 0; i < s_astrTags.Length; i += 3)
				if (string.Equals(s_astrTags[i], name, System.StringComparison.OrdinalIgnoreCase))
					this[_Key(s_astrTags[i + 1])] = value;
		}
	}
}
