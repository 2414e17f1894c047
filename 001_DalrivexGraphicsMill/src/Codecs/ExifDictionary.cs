/*
 * Holds EXIF tags in one flat dictionary whose long keys pack a directory code above a 16-bit tag,
 * and moves them to and from TIFF structures. The static table s_pKeys gives each known key its
 * description, field type and value count, while m_pTypes keeps the field type each item actually
 * had in the file it was read from. _Read walks IFD0 through TiffEntry, follows the pointer tags
 * into the EXIF, GPS and interoperability directories, and optionally reads IFD1 with its JPEG
 * thumbnail. _WriteDirectories sorts the items back into per-directory entry lists and lays out
 * every directory's offset before writing anything, because pointer entries and the thumbnail
 * offset must hold final positions. _Save wraps that output in a little-endian TIFF header.
 */
using System;
using System.Collections.Generic;
using System.IO;

namespace Dalrivex.GraphicsMill.Codecs
{
	/// <summary>
	/// EXIF metadata: the tags of a TIFF structure (as JPEG and PSD files embed it, or a TIFF
	/// file's own). A key is the directory code times 0x10000 plus the tag: 1 the image (IFD0), 2
	/// the EXIF directory, 3 GPS, 4 interoperability, 5 the thumbnail (IFD1), so every EXIF key is
	/// above 4096. The Thumbnail item holds the embedded JPEG thumbnail as a Bitmap.
	/// </summary>
	public class ExifDictionary : MetadataDictionary
	{
		public const long ImageWidth = 0x10100;
		public const long ImageLength = 0x10101;
		public const long BitsPerSample = 0x10102;
		public const long Compression = 0x10103;
		public const long PhotometricInterpretation = 0x10106;
		public const long ImageDescription = 0x1010E;
		public const long Make = 0x1010F;
		public const long Model = 0x10110;
		public const long StripOffsets = 0x10111;
		public const long Orientation = 0x10112;
		public const long SamplesPerPixel = 0x10115;
		public const long RowsPerStrip = 0x10116;
		public const long StripByteCounts = 0x10117;
		public const long XResolution = 0x1011A;
		public const long YResolution = 0x1011B;
		public const long PlanarConfiguration = 0x1011C;
		public const long ResolutionUnit = 0x10128;
		public const long TransferFunction = 0x1012D;
		public const long Software = 0x10131;
		public const long DateTime = 0x10132;
		public const long Artist = 0x1013B;
		public const long WhitePoint = 0x1013E;
		public const long PrimaryChromaticities = 0x1013F;
		public const long YCbCrCoefficients = 0x10211;
		public const long YCbCrSubSampling = 0x10212;
		public const long YCbCrPositioning = 0x10213;
		public const long ReferenceBlackWhite = 0x10214;
		public const long Copyright = 0x18298;
		/// <summary>
		/// From here the keys start with 2, the directory that IFD0's 0x8769 entry points at.
		/// </summary>
		public const long ExposureTime = 0x2829A;
		public const long FNumber = 0x2829D;
		public const long ExposureProgram = 0x28822;
		public const long SpectralSensitivity = 0x28824;
		public const long IsoSpeedRatings = 0x28827;
		public const long Oecf = 0x28828;
		public const long ExifVersion = 0x29000;
		public const long DateTimeOriginal = 0x29003;
		public const long DateTimeDigitized = 0x29004;
		public const long ComponentsConfiguration = 0x29101;
		public const long CompressedBitsPerPixel = 0x29102;
		public const long ShutterSpeedValue = 0x29201;
		public const long ApertureValue = 0x29202;
		public const long BrightnessValue = 0x29203;
		public const long ExposureBiasValue = 0x29204;
		public const long MaxApertureValue = 0x29205;
		public const long SubjectDistance = 0x29206;
		public const long MeteringMode = 0x29207;
		public const long LightSource = 0x29208;
		public const long Flash = 0x29209;
		public const long FocalLength = 0x2920A;
		public const long SubjectArea = 0x29214;
		public const long MakerNote = 0x2927C;
		public const long UserComment = 0x29286;
		public const long SubSecTime = 0x29290;
		public const long SubSecTimeOriginal = 0x29291;
		public const long SubSecTimeDigitized = 0x29292;
		public const long FlashPixVersion = 0x2A000;
		public const long ColorSpace = 0x2A001;
		public const long PixelXDimension = 0x2A002;
		public const long PixelYDimension = 0x2A003;
		public const long RelatedSoundFile = 0x2A004;
		public const long FlashEnergy = 0x2A20B;
		public const long SpatialFrequencyResponse = 0x2A20C;
		public const long FocalPlaneXResolution = 0x2A20E;
		public const long FocalPlaneYResolution = 0x2A20F;
		public const long FocalPlaneResolutionUnit = 0x2A210;
		public const long SubjectLocation = 0x2A214;
		public const long ExposureIndex = 0x2A215;
		public const long SensingMethod = 0x2A217;
		public const long FileSource = 0x2A300;
		public const long SceneType = 0x2A301;
		public const long CfaPattern = 0x2A302;
		public const long CustomRendered = 0x2A401;
		public const long ExposureMode = 0x2A402;
		public const long WhiteBalance = 0x2A403;
		public const long DigitalZoomRatio = 0x2A404;
		public const long FocalLengthIn35mmFilm = 0x2A405;
		public const long SceneCaptureType = 0x2A406;
		public const long GainControl = 0x2A407;
		public const long Contrast = 0x2A408;
		public const long Saturation = 0x2A409;
		public const long Sharpness = 0x2A40A;
		public const long DeviceSettingDescription = 0x2A40B;
		public const long SubjectDistanceRange = 0x2A40C;
		public const long ImageUniqueId = 0x2A420;
		/// <summary>
		/// GPS keys use directory 3, which ReadDirectory reaches through IFD0's 0x8825 entry;
		/// GpsVersionId is tag 0 there.
		/// </summary>
		public const long GpsVersionId = 0x30000;
		public const long GpsLatitudeRef = 0x30001;
		public const long GpsLatitude = 0x30002;
		public const long GpsLongitudeRef = 0x30003;
		public const long GpsLongitude = 0x30004;
		public const long GpsAltitudeRef = 0x30005;
		public const long GpsAltitude = 0x30006;
		public const long GpsTimeStamp = 0x30007;
		public const long GpsSatellites = 0x30008;
		public const long GpsStatus = 0x30009;
		public const long GpsMeasureMode = 0x3000A;
		public const long GpsDop = 0x3000B;
		public const long GpsSpeedRef = 0x3000C;
		public const long GpsSpeed = 0x3000D;
		public const long GpsTrackRef = 0x3000E;
		public const long GpsTrack = 0x3000F;
		public const long GpsImgDirectionRef = 0x30010;
		public const long GpsImgDirection = 0x30011;
		public const long GpsMapDatum = 0x30012;
		public const long GpsDestLatitudeRef = 0x30013;
		public const long GpsDestLatitude = 0x30014;
		public const long GpsDestLongitudeRef = 0x30015;
		public const long GpsDestLongitude = 0x30016;
		public const long GpsDestBearingRef = 0x30017;
		public const long GpsDestBearing = 0x30018;
		public const long GpsDestDistanceRef = 0x30019;
		public const long GpsDestDistance = 0x3001A;
		public const long GpsProcessingMethod = 0x3001B;
		public const long GpsAreaInformation = 0x3001C;
		public const long GpsDateStamp = 0x3001D;
		public const long GpsDifferential = 0x3001E;
		/// <summary>
		/// Directory 4 is reached only from the EXIF directory's 0xA005 entry.
		/// </summary>
		public const long InteroperabilityIndex = 0x40001;
		/// <summary>
		/// Directory 5 is IFD1, read only when _Read is asked for the thumbnail.
		/// </summary>
		public const long ThumbnailWidth = 0x50100;
		public const long ThumbnailLength = 0x50101;
		public const long ThumbnailBitsPerSample = 0x50102;
		public const long ThumbnailCompression = 0x50103;
		public const long ThumbnailPhotometricInterpretation = 0x50106;
		public const long ThumbnailStripOffsets = 0x50111;
		public const long ThumbnailOrientation = 0x50112;
		public const long ThumbnailSamplesPerPixel = 0x50115;
		public const long ThumbnailRowsPerStrip = 0x50116;
		public const long ThumbnailStripByteCounts = 0x50117;
		public const long ThumbnailXResolution = 0x5011A;
		public const long ThumbnailYResolution = 0x5011B;
		public const long ThumbnailResolutionUnit = 0x50128;
		/// <summary>
		/// The tag part 0x201 matches IFD1's thumbnail offset entry, but ReadDirectory consumes
		/// that entry rather than storing it and _WriteDirectories skips this key, so the item only
		/// ever holds the decoded Bitmap.
		/// </summary>
		public const long Thumbnail = 0x50201;

		/// <summary>
		/// TIFF field type codes used by the table and by FieldType; the codes 8, 9, 11, 12 and 13
		/// appear only as literals in ValueType and FieldType.
		/// </summary>
		private const ushort BYTE = 1, ASCII = 2, SHORT = 3, LONG = 4, RATIONAL = 5, UNDEFINED = 7, SRATIONAL = 10;

		/// <summary>
		/// One row of the static table; a Count of -1 marks a tag whose number of values varies,
		/// such as ASCII strings.
		/// </summary>
		private sealed class KeyInfo
		{
			public string Description;
			public ushort Type;
			public int Count;
		}

		/// <summary>
		/// Filled once by the static constructor and only read afterwards; Dictionary.Add throws on
		/// a repeated key, so listing a key twice would make the type fail to initialize.
		/// </summary>
		private static readonly Dictionary<long, KeyInfo> s_pKeys = new Dictionary<long, KeyInfo>();

		/// <summary>
		/// The field types of the items read from a file, which are written back as they were.
		/// </summary>
		private readonly Dictionary<long, ushort> m_pTypes = new Dictionary<long, ushort>();

		/// <summary>
		/// Gives every public key constant a row.
		/// </summary>
		static ExifDictionary()
		{
			Add(ImageWidth, "Image width", LONG, 1);
			Add(ImageLength, "Image height", LONG, 1);
			Add(BitsPerSample, "Bits per sample", SHORT, 3);
			Add(Compression, "Compression scheme", SHORT, 1);
			Add(PhotometricInterpretation, "Pixel composition", SHORT, 1);
			Add(ImageDescription, "Image title", ASCII, -1);
			Add(Make, "Camera manufacturer", ASCII, -1);
			Add(Model, "Camera model", ASCII, -1);
			Add(StripOffsets, "Image data location", LONG, -1);
			Add(Orientation, "Orientation of image", SHORT, 1);
			Add(SamplesPerPixel, "Number of components", SHORT, 1);
			Add(RowsPerStrip, "Number of rows per strip", LONG, 1);
			Add(StripByteCounts, "Bytes per compressed strip", LONG, -1);
			Add(XResolution, "Image resolution in width direction", RATIONAL, 1);
			Add(YResolution, "Image resolution in height direction", RATIONAL, 1);
			Add(PlanarConfiguration, "Image data arrangement", SHORT, 1);
			Add(ResolutionUnit, "Unit of X and Y resolution", SHORT, 1);
			Add(TransferFunction, "Transfer function", SHORT, 768);
			Add(Software, "Software used", ASCII, -1);
			Add(DateTime, "File change date and time", ASCII, -1);
			Add(Artist, "Person who created the image", ASCII, -1);
			Add(WhitePoint, "White point chromaticity", RATIONAL, 2);
			Add(PrimaryChromaticities, "Chromaticities of primaries", RATIONAL, 6);
			Add(YCbCrCoefficients, "Color space transformation matrix coefficients", RATIONAL, 3);
			Add(YCbCrSubSampling, "Subsampling ratio of Y to C", SHORT, 2);
			Add(YCbCrPositioning, "Y and C positioning", SHORT, 1);
			Add(ReferenceBlackWhite, "Pair of black and white reference values", RATIONAL, 6);
			Add(Copyright, "Copyright holder", ASCII, -1);
			Add(ExposureTime, "Exposure time", RATIONAL, 1);
			Add(FNumber, "F number", RATIONAL, 1);
			Add(ExposureProgram, "Exposure program", SHORT, 1);
			Add(SpectralSensitivity, "Spectral sensitivity", ASCII, -1);
			Add(IsoSpeedRatings, "ISO speed ratings", SHORT, -1);
			Add(Oecf, "Optoelectric conversion factor", UNDEFINED, -1);
			Add(ExifVersion, "Exif version", UNDEFINED, 4);
			Add(DateTimeOriginal, "Date and time of original data generation", ASCII, -1);
			Add(DateTimeDigitized, "Date and time of digital data generation", ASCII, -1);
			Add(ComponentsConfiguration, "Meaning of each component", UNDEFINED, 4);
			Add(CompressedBitsPerPixel, "Image compression mode", RATIONAL, 1);
			Add(ShutterSpeedValue, "Shutter speed", SRATIONAL, 1);
			Add(ApertureValue, "Aperture", RATIONAL, 1);
			Add(BrightnessValue, "Brightness", SRATIONAL, 1);
			Add(ExposureBiasValue, "Exposure bias", SRATIONAL, 1);
			Add(MaxApertureValue, "Maximum lens aperture", RATIONAL, 1);
			Add(SubjectDistance, "Subject distance", RATIONAL, 1);
			Add(MeteringMode, "Metering mode", SHORT, 1);
			Add(LightSource, "Light source", SHORT, 1);
			Add(Flash, "Flash", SHORT, 1);
			Add(FocalLength, "Lens focal length", RATIONAL, 1);
			Add(SubjectArea, "Subject area", SHORT, -1);
			Add(MakerNote, "Manufacturer notes", UNDEFINED, -1);
			Add(UserComment, "User comments", UNDEFINED, -1);
			Add(SubSecTime, "DateTime subseconds", ASCII, -1);
			Add(SubSecTimeOriginal, "DateTimeOriginal subseconds", ASCII, -1);
			Add(SubSecTimeDigitized, "DateTimeDigitized subseconds", ASCII, -1);
			Add(FlashPixVersion, "Supported Flashpix version", UNDEFINED, 4);
			Add(ColorSpace, "Color space information", SHORT, 1);
			Add(PixelXDimension, "Valid image width", LONG, 1);
			Add(PixelYDimension, "Valid image height", LONG, 1);
			Add(RelatedSoundFile, "Related audio file", ASCII, -1);
			Add(FlashEnergy, "Flash energy", RATIONAL, 1);
			Add(SpatialFrequencyResponse, "Spatial frequency response", UNDEFINED, -1);
			Add(FocalPlaneXResolution, "Focal plane X resolution", RATIONAL, 1);
			Add(FocalPlaneYResolution, "Focal plane Y resolution", RATIONAL, 1);
			Add(FocalPlaneResolutionUnit, "Focal plane resolution unit", SHORT, 1);
			Add(SubjectLocation, "Subject location", SHORT, 2);
			Add(ExposureIndex, "Exposure index", RATIONAL, 1);
			Add(SensingMethod, "Sensing method", SHORT, 1);
			Add(FileSource, "File source", UNDEFINED, 1);
			Add(SceneType, "Scene type", UNDEFINED, 1);
			Add(CfaPattern, "CFA pattern", UNDEFINED, -1);
			Add(CustomRendered, "Custom image processing", SHORT, 1);
			Add(ExposureMode, "Exposure mode", SHORT, 1);
			Add(WhiteBalance, "White balance", SHORT, 1);
			Add(DigitalZoomRatio, "Digital zoom ratio", RATIONAL, 1);
			Add(FocalLengthIn35mmFilm, "Focal length in 35 mm film", SHORT, 1);
			Add(SceneCaptureType, "Scene capture type", SHORT, 1);
			Add(GainControl, "Gain control", SHORT, 1);
			Add(Contrast, "Contrast", SHORT, 1);
			Add(Saturation, "Saturation", SHORT, 1);
			Add(Sharpness, "Sharpness", SHORT, 1);
			Add(DeviceSettingDescription, "Device settings description", UNDEFINED, -1);
			Add(SubjectDistanceRange, "Subject distance range", SHORT, 1);
			Add(ImageUniqueId, "Unique image ID", ASCII, -1);
			Add(GpsVersionId, "GPS tag version", BYTE, 4);
			Add(GpsLatitudeRef, "North or South latitude", ASCII, -1);
			Add(GpsLatitude, "Latitude", RATIONAL, 3);
			Add(GpsLongitudeRef, "East or West longitude", ASCII, -1);
			Add(GpsLongitude, "Longitude", RATIONAL, 3);
			Add(GpsAltitudeRef, "Altitude reference", BYTE, 1);
			Add(GpsAltitude, "Altitude", RATIONAL, 1);
			Add(GpsTimeStamp, "GPS time (atomic clock)", RATIONAL, 3);
			Add(GpsSatellites, "GPS satellites used for measurement", ASCII, -1);
			Add(GpsStatus, "GPS receiver status", ASCII, -1);
			Add(GpsMeasureMode, "GPS measurement mode", ASCII, -1);
			Add(GpsDop, "Measurement precision", RATIONAL, 1);
			Add(GpsSpeedRef, "Speed unit", ASCII, -1);
			Add(GpsSpeed, "Speed of GPS receiver", RATIONAL, 1);
			Add(GpsTrackRef, "Reference for direction of movement", ASCII, -1);
			Add(GpsTrack, "Direction of movement", RATIONAL, 1);
			Add(GpsImgDirectionRef, "Reference for direction of image", ASCII, -1);
			Add(GpsImgDirection, "Direction of image", RATIONAL, 1);
			Add(GpsMapDatum, "Geodetic survey data used", ASCII, -1);
			Add(GpsDestLatitudeRef, "Reference for latitude of destination", ASCII, -1);
			Add(GpsDestLatitude, "Latitude of destination", RATIONAL, 3);
			Add(GpsDestLongitudeRef, "Reference for longitude of destination", ASCII, -1);
			Add(GpsDestLongitude, "Longitude of destination", RATIONAL, 3);
			Add(GpsDestBearingRef, "Reference for bearing of destination", ASCII, -1);
			Add(GpsDestBearing, "Bearing of destination", RATIONAL, 1);
			Add(GpsDestDistanceRef, "Reference for distance to destination", ASCII, -1);
			Add(GpsDestDistance, "Distance to destination", RATIONAL, 1);
			Add(GpsProcessingMethod, "Name of GPS processing method", UNDEFINED, -1);
			Add(GpsAreaInformation, "Name of GPS area", UNDEFINED, -1);
			Add(GpsDateStamp, "GPS date", ASCII, -1);
			Add(GpsDifferential, "GPS differential correction", SHORT, 1);
			Add(InteroperabilityIndex, "Interoperability identification", ASCII, -1);
			Add(ThumbnailWidth, "Thumbnail width", LONG, 1);
			Add(ThumbnailLength, "Thumbnail height", LONG, 1);
			Add(ThumbnailBitsPerSample, "Thumbnail bits per sample", SHORT, 3);
			Add(ThumbnailCompression, "Thumbnail compression scheme", SHORT, 1);
			Add(ThumbnailPhotometricInterpretation, "Thumbnail pixel composition", SHORT, 1);
			Add(ThumbnailStripOffsets, "Thumbnail data location", LONG, -1);
			Add(ThumbnailOrientation, "Thumbnail orientation", SHORT, 1);
			Add(ThumbnailSamplesPerPixel, "Thumbnail number of components", SHORT, 1);
			Add(ThumbnailRowsPerStrip, "Thumbnail rows per strip", LONG, 1);
			Add(ThumbnailStripByteCounts, "Thumbnail bytes per strip", LONG, -1);
			Add(ThumbnailXResolution, "Thumbnail resolution in width direction", RATIONAL, 1);
			Add(ThumbnailYResolution, "Thumbnail resolution in height direction", RATIONAL, 1);
			Add(ThumbnailResolutionUnit, "Thumbnail resolution unit", SHORT, 1);
			Add(Thumbnail, "Thumbnail image", UNDEFINED, -1);
		}

		/// <summary>
		/// Registers one row; count is the fixed number of values, or -1 when it varies.
		/// </summary>
		private static void Add(long key, string description, ushort type, int count)
		{
			s_pKeys.Add(key, new KeyInfo { Description = description, Type = type, Count = count });
		}

		public ExifDictionary()
		{
		}

		/// <summary>
		/// For a key outside the table, only the low 16 bits are shown: a key of 0x2ABCD gives
		/// "Unknown tag 0xABCD", losing its directory.
		/// </summary>
		public override string GetKeyDescription(object key)
		{
			KeyInfo info;
			long code = ToKey(key);
			if (s_pKeys.TryGetValue(code, out info))
				return info.Description;
			return string.Format("Unknown tag 0x{0:X4}", code & 0xFFFF);
		}

		/// <summary>
		/// The type and number of the values that the item takes.
		/// </summary>
		public ExifItemInfo GetItemInfo(object key)
		{
			// The type read from a file wins over the table's, so a file that stored a SHORT tag
			// as LONG still reports that tag as read; a key neither read nor in the table throws.
			long code = ToKey(key);
			KeyInfo info;
			ushort type;
			bool known = s_pKeys.TryGetValue(code, out info);
			if (!m_pTypes.TryGetValue(code, out type))
			{
				if (!known)
					throw new Exception("The EXIF key is unknown.");
				type = info.Type;
			}
			// The count comes only from the table, so a read but unknown tag reports -1 even
			// though its type is known.
			return new ExifItemInfo(ValueType(type), known ? info.Count : -1);
		}

		/// <summary>
		/// Maps a field type to the CLR type of its values: SHORT, LONG and 13 become long, 8 and 9
		/// int, RATIONAL UnsignedRational, SRATIONAL Rational, 11 float, 12 double, and BYTE,
		/// UNDEFINED or any unlisted code a byte array.
		/// </summary>
		private static Type ValueType(ushort type)
		{
			switch (type)
			{
				case ASCII:
					return typeof(string);
				case SHORT:
				case LONG:
				case 13:
					return typeof(long);
				case RATIONAL:
					return typeof(UnsignedRational);
				case 8:
				case 9:
					return typeof(int);
				case SRATIONAL:
					return typeof(Rational);
				case 11:
					return typeof(float);
				case 12:
					return typeof(double);
				default:
					return typeof(byte[]);
			}
		}

		/// <summary>
		/// The field type to write the item as: as read, as EXIF defines the tag, or after its value.
		/// </summary>
		private ushort FieldType(long key, object value)
		{
			// Checked in order: the type read from a file, then the table's type, then one guessed
			// from the first value.
			ushort type;
			KeyInfo info;
			if (m_pTypes.TryGetValue(key, out type))
				return type;
			if (s_pKeys.TryGetValue(key, out info))
				return info.Type;
			if (value is string)
				return ASCII;
			if (value is UnsignedRational)
				return RATIONAL;
			if (value is Rational)
				return SRATIONAL;
			// An unknown key set to an int is written with type 9; a byte or byte array goes out
			// as UNDEFINED and any other value as LONG.
			if (value is int)
				return 9;
			return value is byte[] || value is byte ? UNDEFINED : LONG;
		}

		/// <summary>
		/// The tags of a TIFF structure: its first directory with the EXIF, GPS and
		/// interoperability directories it points at, and, when withThumbnail, the next directory
		/// (IFD1) with its JPEG thumbnail.
		/// </summary>
		internal static ExifDictionary _Read(byte[] tiff, bool withThumbnail)
		{
			// A fresh dictionary is filled, so items come only from the given bytes.
			ExifDictionary exif = new ExifDictionary();
			// ReadDirectory returns the directory's link to the next one, which is where IFD1
			// starts.
			int next = exif.ReadDirectory(tiff, TiffEntry.FirstDirectory(tiff), 1);
			// A link of zero or one past the end of the bytes means no IFD1 is read.
			if (withThumbnail && next > 0 && next < tiff.Length)
				exif.ReadDirectory(tiff, next, 5);
			return exif;
		}

		private int ReadDirectory(byte[] tiff, int offset, int directory)
		{
			// The byte order comes from the first header byte: 'I' means little-endian, anything
			// else is decoded as big-endian.
			bool little = tiff[0] == 'I';
			int next, thumbnailOffset = 0, thumbnailLength = 0;
			// next receives this directory's link; nested calls below keep their own, which is
			// discarded.
			foreach (TiffEntry entry in TiffEntry.ReadDirectory(tiff, offset, out next))
			{
				object[] values = entry.Decode(little);
				// The pointer tags are followed only from the directory that should hold them:
				// EXIF and GPS from IFD0, interoperability from the EXIF directory; each target is
				// read with its own directory code.
				if (directory == 1 && (entry.Tag == 0x8769 || entry.Tag == 0x8825))
					ReadDirectory(tiff, Convert.ToInt32(values[0]), entry.Tag == 0x8769 ? 2 : 3);
				else if (directory == 2 && entry.Tag == 0xA005)
					ReadDirectory(tiff, Convert.ToInt32(values[0]), 4);
				else if (directory == 5 && entry.Tag == 0x201)
					thumbnailOffset = Convert.ToInt32(values[0]);
				else if (directory == 5 && entry.Tag == 0x202)
					thumbnailLength = Convert.ToInt32(values[0]);
				else if (!IsBlock(entry.Tag))
				{
					// Tag 0x9003 read in directory 2 gives key 0x29003, which is DateTimeOriginal.
					long key = ((long)directory << 16) | entry.Tag;
					// The stored type lets FieldType write the tag back as it was read; a tag seen
					// again under the same key overwrites both type and values.
					m_pTypes[key] = entry.Type;
					SetItemArray(key, values);
				}
			}
			// Both the offset and the length entries must have been found, and the slice must lie
			// inside the bytes; a missing length leaves it at zero and skips the thumbnail.
			if (thumbnailLength > 0 && thumbnailOffset + thumbnailLength <= tiff.Length)
			{
				try
				{
					// The MemoryStream covers just the thumbnail's slice of the TIFF bytes, and
					// GDI decodes it.
					this[Thumbnail] = new Bitmap(Bitmap.LoadGdiBitmap(new MemoryStream(tiff, thumbnailOffset, thumbnailLength)));
				}
				catch (System.Exception)
				{
					// A thumbnail that does not decode is left out.
				}
			}
			// This is the link that _Read follows to IFD1.
			return next;
		}

		/// <summary>
		/// Tags of IFD0 that hold other metadata (IPTC, XMP, Photoshop resources, ICC profile) or
		/// point at directories: these are not EXIF items.
		/// </summary>
		private static bool IsBlock(ushort tag)
		{
			// Besides the three pointer tags, which _WriteDirectories rebuilds from the items,
			// these tags are skipped on read and on write in IFD0.
			return tag == 33723 || tag == 700 || tag == 34377 || tag == 34675 || tag == 0x8769 || tag == 0x8825 || tag == 0xA005;
		}

		/// <summary>
		/// Tags that describe how a TIFF file's pixels are stored: a file written anew keeps its own.
		/// </summary>
		private static bool IsLayout(ushort tag)
		{
			// Orientation, 0x112, is left out of the range so it stays an item that overrides the
			// image's entry; the check is applied only to IFD0 and only when an image entry list
			// is given.
			return tag <= 0x10A || (tag >= 0x111 && tag <= 0x117 && tag != 0x112) || tag == 0x11C || tag == 0x13D || tag == 0x140
				|| (tag >= 0x142 && tag <= 0x145) || tag == 0x152 || tag == 0x153 || tag == 0x15B || (tag >= 0x200 && tag <= 0x212);
		}

		/// <summary>
		/// The items as a little-endian TIFF structure, with the thumbnail (as EXIF is embedded).
		/// </summary>
		internal byte[] _Save()
		{
			// The header is the byte order mark "II", the number 42 and 8 as the offset of IFD0,
			// so IFD0 begins right after these eight bytes at the writer's position.
			MemoryStream stream = new MemoryStream();
			BinaryWriter writer = new BinaryWriter(stream);
			writer.Write(new byte[] { (byte)'I', (byte)'I', 42, 0, 8, 0, 0, 0 });
			// With no image entries, no tag counts as layout and every IFD0 item is written; 0
			// ends the directory chain when there is no thumbnail.
			_WriteDirectories(writer, new List<TiffEntry>(), 0, true);
			return stream.ToArray();
		}

		/// <summary>
		/// Writes, at the writer's even position, IFD0 (the entries of a TIFF file's first
		/// directory, with the image items but the layout ones in place of their tags), the EXIF,
		/// interoperability and GPS directories
		/// it points at and, when withThumbnail, IFD1 with the thumbnail as JPEG. Strip offsets of
		/// another file are not written. next is IFD0's link when there is no IFD1.
		/// </summary>
		internal void _WriteDirectories(BinaryWriter writer, List<TiffEntry> image, int next, bool withThumbnail)
		{
			// Index 0 is unused so that the indexes match the directory codes 1 to 5.
			List<TiffEntry>[] directories = new List<TiffEntry>[6];
			for (int i = 0; i < directories.Length; i++)
				directories[i] = new List<TiffEntry>();
			// The image's own pointer entries are dropped, since pointers are rebuilt below only
			// for directories that end up holding entries.
			directories[1].AddRange(image.FindAll(delegate(TiffEntry entry) { return entry.Tag != 0x8769 && entry.Tag != 0x8825; }));

			foreach (long key in Keys)
			{
				int directory = (int)(key >> 16);
				ushort tag = (ushort)key;
				// Tags 0x111 and 0x117 are skipped in every directory, which leaves out
				// StripOffsets, StripByteCounts and their thumbnail counterparts, whose offsets
				// point into another file.
				if (key == Thumbnail || directory < 1 || directory > 5 || tag == 0x111 || tag == 0x117 || (directory == 1 && (IsBlock(tag) || (image.Count > 0 && IsLayout(tag)))))
					continue;
				object[] values = GetItemArray(key);
				TiffEntry entry = TiffEntry.Encode(tag, FieldType(key, values[0]), values);
				// An item replaces an image entry with the same tag; when there is none, Find
				// returns null and Remove does nothing.
				TiffEntry given = directories[directory].Find(delegate(TiffEntry e) { return e.Tag == tag; });
				directories[directory].Remove(given);
				directories[directory].Add(entry);
			}

			byte[] thumbnail = null;
			// The thumbnail is encoded again as JPEG rather than copied, and its offset entry
			// holds 0 until the layout below is known; without a thumbnail IFD1 is cleared, so
			// none of its items are written.
			if (withThumbnail && Contains(Thumbnail))
			{
				MemoryStream jpeg = new MemoryStream();
				((Bitmap)this[Thumbnail])._GdiBitmap.Save(jpeg, System.Drawing.Imaging.ImageFormat.Jpeg);
				thumbnail = jpeg.ToArray();
				// Any compression entry read from the file is replaced so only one is written.
				directories[5].RemoveAll(delegate(TiffEntry e) { return e.Tag == 0x103; });
				directories[5].Add(TiffEntry.Encode(0x103, SHORT, new object[] { 6 }));
				directories[5].Add(TiffEntry.Encode(0x201, LONG, new object[] { 0 }));
				directories[5].Add(TiffEntry.Encode(0x202, LONG, new object[] { thumbnail.Length }));
			}
			else
				directories[5].Clear();

			// Pointers are added before sizes are taken so they count in their directory's size;
			// the interoperability pointer goes first because it can make an otherwise empty EXIF
			// directory non-empty, which then gets its own pointer in IFD0.
			TiffEntry interoperability = Pointer(directories[2], 0xA005, directories[4]);
			TiffEntry exif = Pointer(directories[1], 0x8769, directories[2]);
			TiffEntry gps = Pointer(directories[1], 0x8825, directories[3]);

			// Directories are laid out in this order, each right after the previous one; IFD0 is
			// always placed, others only when they hold entries. For example, starting at 8, the
			// EXIF directory starts at 8 plus IFD0's size.
			int[] order = { 1, 2, 4, 3, 5 };
			int[] offsets = new int[6];
			// Offsets are positions in the writer's stream, so a caller embedding this must start
			// it where the offsets should count from.
			int position = (int)writer.BaseStream.Position;
			foreach (int directory in order)
				if (directory == 1 || directories[directory].Count > 0)
				{
					offsets[directory] = position;
					position += TiffEntry.DirectorySize(directories[directory]);
				}
			// The pointer entries are patched only now that every offset is known; a pointer that
			// was never created is null and SetOffset ignores it.
			SetOffset(interoperability, offsets[4]);
			SetOffset(exif, offsets[2]);
			SetOffset(gps, offsets[3]);
			// The JPEG bytes follow the last directory, which is where position ends up after the
			// layout loop.
			if (thumbnail != null)
				SetOffset(directories[5].Find(delegate(TiffEntry e) { return e.Tag == 0x201; }), position);

			// Absent directories keep offset 0 and are skipped; IFD0 links to IFD1 when a
			// thumbnail is written and to next otherwise, and every other directory ends with a
			// link of 0.
			foreach (int directory in order)
				if (offsets[directory] > 0)
					TiffEntry.WriteDirectory(writer, directories[directory], directory == 1 && thumbnail != null ? offsets[5] : directory == 1 ? next : 0);
			if (thumbnail != null)
				writer.Write(thumbnail);
		}

		/// <summary>
		/// Adds to the directory an entry that points at the other one, when that holds entries.
		/// </summary>
		private static TiffEntry Pointer(List<TiffEntry> directory, ushort tag, List<TiffEntry> target)
		{
			// With nothing to point at, no entry is added and null is returned, so the target
			// directory is neither linked nor written.
			if (target.Count == 0)
				return null;
			// The value 0 is a placeholder that SetOffset later overwrites with the target's
			// position.
			TiffEntry pointer = TiffEntry.Encode(tag, LONG, new object[] { 0 });
			directory.Add(pointer);
			return pointer;
		}

		/// <summary>
		/// Replaces the entry's data with the offset's four bytes, as produced by BitConverter; a
		/// null entry, from a pointer that was never created, is ignored.
		/// </summary>
		private static void SetOffset(TiffEntry entry, int offset)
		{
			if (entry != null)
				entry.Data = BitConverter.GetBytes((uint)offset);
		}
	}
}
