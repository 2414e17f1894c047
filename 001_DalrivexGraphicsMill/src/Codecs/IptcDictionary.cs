/*
 * Maps IPTC-IIM datasets to dictionary items in both directions. _Read walks the tagged datasets
 * and switches text decoding when the envelope record declares UTF-8. It keeps only
 * application-record datasets and collects repeats of one number into an item array. _Save writes
 * the UTF-8 declaration first, adds a record version when none is held, then writes one dataset
 * per value through WriteDataset.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Text;

namespace Dalrivex.GraphicsMill.Codecs
{
	/// <summary>
	/// IPTC metadata: the datasets of the application record (2) of IPTC-IIM data, keyed by their
	/// dataset number (so every IPTC key is at most 4096). Values are texts, or bytes for the
	/// binary record version; a repeatable dataset (keywords) holds several.
	/// </summary>
	public class IptcDictionary : MetadataDictionary
	{
		public const long ObjectName = 5;
		public const long Urgency = 10;
		public const long Category = 15;
		public const long SupplementaryCategory = 20;
		public const long Keyword = 25;
		public const long SpecialInstructions = 40;
		public const long DateCreated = 55;
		public const long Byline = 80;
		public const long BylineTitle = 85;
		public const long City = 90;
		public const long State = 95;
		public const long Country = 101;
		public const long OriginalTransmissionReference = 103;
		public const long Headline = 105;
		public const long Credit = 110;
		public const long Source = 115;
		public const long CopyrightNotice = 116;
		public const long Caption = 120;
		public const long Writer = 122;

		private static readonly Dictionary<long, string> s_pDescriptions = new Dictionary<long, string>
		{
			{ 0, "Record version" }, { ObjectName, "Object name" }, { Urgency, "Urgency" }, { Category, "Category" },
			{ SupplementaryCategory, "Supplementary category" }, { Keyword, "Keywords" }, { SpecialInstructions, "Special instructions" },
			{ DateCreated, "Date created" }, { Byline, "By-line" }, { BylineTitle, "By-line title" }, { City, "City" },
			{ State, "Province/State" }, { Country, "Country" }, { OriginalTransmissionReference, "Original transmission reference" },
			{ Headline, "Headline" }, { Credit, "Credit" }, { Source, "Source" }, { CopyrightNotice, "Copyright notice" },
			{ Caption, "Caption/Abstract" }, { Writer, "Writer/Editor" },
		};

		public IptcDictionary()
		{
		}

		public override string GetKeyDescription(object key)
		{
			string description;
			long code = ToKey(key);
			// A dataset number without a description is named by its number, as in 'Dataset 2:62'.
			return s_pDescriptions.TryGetValue(code, out description) ? description : "Dataset 2:" + code;
		}

		/// <summary>
		/// The application record of IPTC-IIM data; texts are UTF-8 when the envelope says so
		/// (1:90), else Latin-1.
		/// </summary>
		internal static IptcDictionary _Read(byte[] data)
		{
			IptcDictionary iptc = new IptcDictionary();
			Encoding encoding = Encoding.GetEncoding(28591);
			// Each dataset starts with 0x1C, then the record, the dataset and a big-endian length.
			// The walk stops at the first other byte, or when fewer than 5 bytes remain.
			for (int position = 0; position + 5 <= data.Length && data[position] == 0x1C; )
			{
				int record = data[position + 1], dataset = data[position + 2];
				int length = (data[position + 3] << 8) | data[position + 4];
				position += 5;
				// A set high bit marks an extended length, which is not read. That, or a length
				// past the data, ends the walk, and the items read so far are kept.
				if ((length & 0x8000) != 0 || position + length > data.Length)
					break;
				byte[] value = new byte[length];
				Array.Copy(data, position, value, 0, length);
				position += length;
				// This escape sequence switches decoding to UTF-8 only for the datasets after it;
				// earlier ones stay Latin-1.
				if (record == 1 && dataset == 90 && length >= 3 && value[0] == 0x1B && value[1] == '%' && value[2] == 'G')
					encoding = Encoding.UTF8;
				if (record != 2)
					continue;
				List<object> values = new List<object>();
				// Repeats of a dataset are appended, so two keyword datasets give an array of two
				// texts.
				if (iptc.Contains(dataset))
					values.AddRange(iptc.GetItemArray(dataset));
				// The record version, dataset 0, is kept as raw bytes.
				values.Add(dataset == 0 ? (object)value : encoding.GetString(value));
				iptc.SetItemArray(dataset, values.ToArray());
			}
			return iptc;
		}

		/// <summary>
		/// The items as IPTC-IIM data, texts in UTF-8 (said in the envelope).
		/// </summary>
		internal byte[] _Save()
		{
			MemoryStream data = new MemoryStream();
			WriteDataset(data, 1, 90, new byte[] { 0x1B, (byte)'%', (byte)'G' });
			if (!Contains(0))
				WriteDataset(data, 2, 0, new byte[] { 0, 4 });
			foreach (long key in Keys)
				foreach (object value in GetItemArray(key))
					WriteDataset(data, 2, (int)key, value is byte[] ? (byte[])value : Encoding.UTF8.GetBytes(Convert.ToString(value)));
			return data.ToArray();
		}

		private static void WriteDataset(Stream data, int record, int dataset, byte[] value)
		{
			// The length is capped at 0x7FFF because its high bit would mark an extended length. A
			// 40000-byte value is cut to 32767 bytes.
			int length = Math.Min(value.Length, 0x7FFF);
			data.Write(new byte[] { 0x1C, (byte)record, (byte)dataset, (byte)(length >> 8), (byte)length }, 0, 5);
			data.Write(value, 0, length);
		}
	}
}
