using System.IO;
using System.Text;

namespace Dalrivex.GraphicsMill
{
	/// <summary>
	/// An ICC colour profile, read from an .icc/.icm file or from an image. ImageMagick (its
	/// Little CMS) reads it and converts colours through it.
	/// </summary>
	public partial class ColorProfile
	{
		private readonly ImageMagick.ColorProfile m_pProfile;
		private readonly string m_strFileName;

		internal static readonly ColorProfile Srgb;
		internal static readonly ColorProfile Swop;

		static ColorProfile()
		{
			MagickNative.EnsureLoaded();
			Srgb = new ColorProfile(ImageMagick.ColorProfiles.SRGB.ToByteArray());
			Swop = new ColorProfile(ImageMagick.ColorProfiles.USWebCoatedSWOP.ToByteArray());
		}

		public ColorProfile(string fileName)
		{
			if (fileName == null)
				throw new System.ArgumentNullException("fileName");
			byte[] data;
			try
			{
				data = File.ReadAllBytes(fileName);
			}
			catch (System.Exception e) when (e is IOException || e is System.UnauthorizedAccessException)
			{
				throw new Exception(e.Message, e);
			}
			if (data.Length < 128 || Encoding.ASCII.GetString(data, 36, 4) != "acsp")
				throw new Exception("The file is not an ICC colour profile: " + fileName);
			m_pProfile = new ImageMagick.ColorProfile(data);
			m_strFileName = fileName;
		}

		internal ColorProfile(byte[] data)
		{
			m_pProfile = new ImageMagick.ColorProfile(data);
		}

		/// <summary>
		/// The folder where the system keeps its colour profiles (Debian's).
		/// </summary>
		public static string ProfileDirectory
		{
			get
			{
				return "/usr/share/color/icc";
			}
		}

		/// <summary>
		/// The file the profile was read from; null for a profile that came with an image.
		/// </summary>
		public string FileName
		{
			get
			{
				return m_strFileName;
			}
		}

		/// <summary>
		/// The file's name without its extension, or the description for a profile without a file.
		/// </summary>
		public string Name
		{
			get
			{
				return m_strFileName != null ? Path.GetFileNameWithoutExtension(m_strFileName) : Description;
			}
		}

		public string Copyright
		{
			get
			{
				return m_pProfile.Copyright ?? "";
			}
		}

		public string Description
		{
			get
			{
				return m_pProfile.Description ?? "";
			}
		}

		internal ColorSpace ColorSpace
		{
			get
			{
				switch (m_pProfile.ColorSpace)
				{
					case ImageMagick.ColorSpace.CMYK:
						return ColorSpace.Cmyk;
					case ImageMagick.ColorSpace.Gray:
						return ColorSpace.GrayScale;
					default:
						return ColorSpace.Rgb;
				}
			}
		}

		internal ImageMagick.ColorProfile MagickProfile
		{
			get
			{
				return m_pProfile;
			}
		}
	}
}
