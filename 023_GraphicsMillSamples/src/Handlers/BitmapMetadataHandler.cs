/*
 * HTTP handler that returns the EXIF thumbnail embedded in a gallery image, resized to the
 * requested thumbWidth by thumbHeight. When the image has no such thumbnail, it sends a
 * placeholder picture instead. Because the GetFileFormat override returns BMP, the writer settings
 * for the resized thumbnail are always BMP settings, whatever the source format.
 */
using System;
using System.IO;
using System.Web;
using System.Collections.Generic;

using Dalrivex.GraphicsMill;
using Dalrivex.GraphicsMill.Codecs;
using Dalrivex.GraphicsMill.Transforms;

using GraphicsMillSamples.Tools;

namespace GraphicsMillSamples.Handlers
{
    public class BitmapMetadataHandler : BaseImageHandler
    {
        public override void ProcessRequest(HttpContext context)
        {
            base.ProcessRequest(context);

            var image = Gallery.Get(_imageId);
            var fileFormat = GetFileFormat(image.Path, false);


            PutToResponse(image.Path, _response, fileFormat, 
                delegate(string filename, Stream outputStream)
                {
                    // The EXIF thumbnail is first re-encoded as JPEG into memory, then read back
                    // as the source for CreatePreviewImage.
                    if (HasExifThumbnail(filename))
                    {
                        using (var memoryStream = new MemoryStream())
                        {
                            GetExifThumbnail(filename, memoryStream);
                            // Rewinding is required because the save left the stream position at
                            // its end.
                            memoryStream.Position = 0;
                            using (var imageReader = ImageReader.Create(memoryStream))
                            {
                                CreatePreviewImage(imageReader, outputStream, Utils.MakeWriterSettings(fileFormat), Convert.ToInt32(_request["thumbWidth"]), Convert.ToInt32(_request["thumbHeight"]));
                            }
                        }
                    }                    
                    else
                    {
                        // The placeholder file's bytes are copied unchanged into the output
                        // stream.
                        using (var placeholderStream = new FileStream(context.Server.MapPath("~/Images/NoThumbnail.jpg"), 
                            FileMode.Open, FileAccess.Read, FileShare.Read))
                        {
                            placeholderStream.CopyTo(outputStream);
                        }
                    }
                });
        }

        private bool HasExifThumbnail(string filename)
        {
            using (var imageReader = ImageReader.Create(filename))
            {
                // The thumbnail counts as present only when EXIF exists and contains the
                // 0xF00FF00F key. A null Exif short-circuits before Contains is called.
                if (imageReader.Exif == null || !imageReader.Exif.Contains(0xF00FF00FL))
                {
                    return false;
                }
            }
            return true;
        }


        private void GetExifThumbnail(string filename, Stream outputStream)
        {
            using (var imageReader = ImageReader.Create(filename))
            {
                // The value stored under that key is cast to Bitmap and disposed after saving.
                using (Bitmap thumb = (Bitmap)imageReader.Exif[0xF00FF00FL])
                {
                    thumb.Save(outputStream, new JpegSettings());
                }
            }
        }

        /// <summary>
        /// Ignores both arguments, so every response from this handler uses the BMP writer
        /// settings.
        /// </summary>
        protected override FileFormat GetFileFormat(string filename, bool useLosslessCompression)
        {
            return FileFormat.Bmp;
        }
    }
}
