/*
 * Checks uploads against per-page limits and supplies small helpers for file names, handler URLs
 * and output formats. ValidateUploadedFile runs the cheap checks on name, extension and size
 * first. It then opens the posted stream with an ImageReader to check pixel format, color space
 * and embedded profile, throwing at the first failure. The static constructor reads the allowed
 * extensions and size cap from app settings before any member runs. GetFileFormat,
 * MakeWriterSettings and CreateContentType together pick an output format, its default writer
 * settings and the matching MIME type.
 */
using System;
using System.Collections.Generic;
using System.Text;
using System.Web.Configuration;
using System.IO;
using Dalrivex.GraphicsMill;
using Dalrivex.GraphicsMill.Codecs;
using System.Web;

namespace GraphicsMillSamples.Tools
{
   /// <summary>
   /// Only Small imposes a size cap in ValidateFileSize; All and Large let any size through.
   /// </summary>
   public enum FileSizeFilter
   {
      All,
      Small,
      Large
   }

   /// <summary>
   /// All rejects only unknown color spaces, while Cmyk and Rgb require that exact space.
   /// </summary>
   public enum ColorSpaceFilter
   {
      All,
      Cmyk,
      Rgb
   }

   /// <summary>
   /// NotEmpty requires an embedded color profile; All accepts images without one.
   /// </summary>
   public enum ColorProfileFilter
   {
      NotEmpty,
      All
   }

   public static class Utils
   {
      public static void ValidateUploadedFile( HttpPostedFile file, FileSizeFilter fileSize, ColorSpaceFilter colorSpace, ColorProfileFilter colorProfile )
      {
         if( string.IsNullOrEmpty( file.FileName ) )
            throw new ArgumentException( "File name is empty." );
         
         ValidateFileExtension( file.FileName );
         ValidateFileSize( file, fileSize );

         // The reader is disposed whether the checks pass or throw.
         using( ImageReader reader = ImageReader.Create( file.InputStream ) )
         {
            ValidatePixelFormat( reader );
            ValidateColorSpace( reader, colorSpace );
            ValidateColorProfile( reader, colorProfile );
         }
      }

      private static void ValidateFileExtension( string filename )
      {
         // Path.GetExtension keeps the leading dot, so configured entries must include it, for
         // example ".jpg".
         if( !_fileExtensions.Contains( Path.GetExtension( filename ).ToLowerInvariant() ) )
         {
            string msg = string.Format( "The file cannot be uploaded. The \"{0}\" files are not allowed.", Path.GetExtension( filename ) );
            throw new ApplicationException( msg );
         }
      }

      private static void ValidateFileSize( HttpPostedFile file, FileSizeFilter fileSize )
      {
         if( fileSize == FileSizeFilter.Small && file.ContentLength > _maxFileSize )
         {
            // With the default cap of 2097152 bytes the message reports 2 MB. Integer division
            // rounds down, so a cap of 3,000,000 bytes would also show 2.
            string msg = string.Format( "The file cannot be uploaded. File size cannot be larger than {0} MB.", _maxFileSize / (1024 * 1024) );
            throw new ApplicationException( msg );
         }
      }

      private static void ValidatePixelFormat( ImageReader reader )
      {
         // Formats with 16 bits per channel are refused before the color space is checked.
         if( reader.PixelFormat.IsExtended )
            throw new ApplicationException( "The file cannot be uploaded. Extended pixel formats (16 bits per channel) are not supported in the sample applications." );
      }

      private static void ValidateColorSpace( ImageReader reader, ColorSpaceFilter colorSpace )
      {
         switch( colorSpace )
         {
            case ColorSpaceFilter.All:
               if( reader.PixelFormat.ColorSpace == ColorSpace.Unknown )
                  throw new ApplicationException( "The file cannot be uploaded. Only RGB, CMYK, and Grayscale images are supported in the sample applications." );
               break;
            case ColorSpaceFilter.Cmyk:
               if( reader.PixelFormat.ColorSpace != ColorSpace.Cmyk )
                  throw new ApplicationException( "The file cannot be uploaded. Only CMYK images are supported in this sample application." );
               break;
            case ColorSpaceFilter.Rgb:
               if( reader.PixelFormat.ColorSpace != ColorSpace.Rgb )
                  throw new ApplicationException( "The file cannot be uploaded. Only RGB images are supported in this sample application." );
               break;
         }
      }

      private static void ValidateColorProfile( ImageReader reader, ColorProfileFilter colorProfile )
      {
         if( colorProfile == ColorProfileFilter.NotEmpty && reader.ColorProfile == null )
            throw new ApplicationException( "The file cannot be uploaded. Uploaded CMYK images should have embedded color profiles." );
      }

      public static string GetSafeFilename( string filename, string directory )
      {
         // Every character that is invalid in a file name becomes an underscore, so the result is
         // a single name inside the directory.
         StringBuilder fileNameBuilder = new StringBuilder( filename );
         foreach( char c in Path.GetInvalidFileNameChars() )
            fileNameBuilder.Replace( c, '_' );
         filename = fileNameBuilder.ToString();

         // For example, if "photo.jpg" and "photo_1.jpg" exist, the loop stops at 2 and returns
         // "photo_2.jpg". Only the name is returned, not the full path.
         if( File.Exists( Path.Combine( directory, filename ) ) )
         {
            int fileNameVersion = 1;
            string fileNameWithoutExtension = Path.GetFileNameWithoutExtension( filename );
            string fileExtension = Path.GetExtension( filename );
            while( File.Exists( Path.Combine( directory, fileNameWithoutExtension + "_" + fileNameVersion + fileExtension ) ) )
               fileNameVersion++;

            return fileNameWithoutExtension + "_" + fileNameVersion + fileExtension;
         }
         
         return filename;
      }

      public static string MakeImageUrl( string handlerUrl, string imageId, bool isPreview, Dictionary<string, string> parameters )
      {
         // Extra parameters are appended as they are, in the dictionary's enumeration order.
         string url = MakeImageUrl( handlerUrl, imageId, isPreview );
         foreach( KeyValuePair<string, string> param in parameters )
            url += string.Format( "&{0}={1}", param.Key, param.Value );
         return url;
      }

      public static string MakeImageUrl( string handlerUrl, string imageId, bool isPreview )
      {
         // isPreview is written as "True" or "False", so a URL reads like
         // "h.ashx?imageId=5&preview=True".
         return string.Format( "{0}?imageId={1}&preview={2}", handlerUrl, imageId, isPreview );
      }

      public static FileFormat GetFileFormat( string filename, bool useLosslessCompression )
      {
         using( ImageReader reader = ImageReader.Create( filename ) )
         {
            // RGB with alpha, or with lossless compression requested, gives PNG. CMYK with alpha
            // gives TIFF. Every other case, including grayscale, falls through to JPEG.
            if( reader.PixelFormat.ColorSpace == ColorSpace.Rgb )
            {
               if( reader.PixelFormat.HasAlpha || useLosslessCompression )
                     return FileFormat.Png;
            }
            else if( reader.PixelFormat.ColorSpace == ColorSpace.Cmyk && reader.PixelFormat.HasAlpha )
               return FileFormat.Tiff;
         }

         return FileFormat.Jpeg;
      }

      public static WriterSettings MakeWriterSettings( FileFormat fileFormat )
      {
         // Each known format gets its default settings, and any other format falls back to JPEG
         // settings.
         switch( fileFormat )
         {
            case FileFormat.Jpeg:
               return new JpegSettings();
            case FileFormat.Png:
               return new PngSettings();
            case FileFormat.Tiff:
               return new TiffSettings();
            default:
               return new JpegSettings();
         }
      }

      public static string CreateContentType( FileFormat fileFormat )
      {
         // Lowercases the enum name, so Jpeg yields "image/jpeg".
         return string.Format( "image/{0}", fileFormat.ToString().ToLower() );
      }

      public static string ShrinkString( this string str, int maxLength )
      {
         // Example: a 10-character string with maxLength 8 keeps 5 characters plus "...", 8 in
         // total.
         if( str.Length > maxLength )
            return str.Substring( 0, maxLength - 3 ) + "...";
         else
            return str;
      }

      public static string ShrinkFileName( string filename, int maxLength )
      {
         if( filename.Length > maxLength )
         {
            string extension = Path.GetExtension( filename );
            string noext = Path.GetFileNameWithoutExtension( filename );

            // Keeps the extension and two of the last three stem characters. For example,
            // "holiday_picture.jpeg" with maxLength 15 gives "holid" + "..." + "ur" + ".jpeg",
            // which is 15 characters.
            return noext.Substring( 0, maxLength - extension.Length - 5 ) + "..." + noext.Substring( noext.Length - 3, 2 ) + extension;
         }
         else
            return filename;
      }

      /// <summary>
      /// Lowercased allowed extensions, filled once by the static constructor.
      /// </summary>
      private static List<string> _fileExtensions;
      /// <summary>
      /// Upload cap in bytes, applied only under FileSizeFilter.Small.
      /// </summary>
      private static int _maxFileSize = 0;
      
      static Utils()
      {
         _fileExtensions = new List<string>();
         // A missing or non-numeric MaxFileSize setting falls back to 2097152 bytes, which is 2
         // MB.
         if( !Int32.TryParse( WebConfigurationManager.AppSettings[ "MaxFileSize" ], out _maxFileSize ) )
            _maxFileSize = 2097152;
         // Entries are split on semicolons and lowercased to match the lowercased extension
         // compared in ValidateFileExtension.
         _fileExtensions.AddRange( WebConfigurationManager.AppSettings[ "AllowedFileExtensions" ].ToLowerInvariant().Split( ';' ) );
      }
   }
}
