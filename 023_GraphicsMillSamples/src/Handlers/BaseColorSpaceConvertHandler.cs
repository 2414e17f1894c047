/*
 * Serves CMYK-to-RGB results for a gallery image. A preview request gets one downsized image,
 * converted with the engine chosen by the colorManagement query value. A download request gets a
 * zip holding the original plus one conversion per engine. Subclasses supply ConvertCmykToRgb,
 * while this class picks the inputs, creates the temporary files and deletes them after the
 * response is written.
 */
using System;
using System.IO;
using System.Collections.Generic;
using System.Web;
using Dalrivex.GraphicsMill;
using Dalrivex.GraphicsMill.Codecs;
using Dalrivex.GraphicsMill.Transforms;
using GraphicsMillSamples.Tools;
namespace GraphicsMillSamples.Handlers
{
    public abstract class BaseColorSpaceConvertHandler : BaseImageHandler
    {
        public override void ProcessRequest(HttpContext context)
        {
            base.ProcessRequest(context);

            GalleryItem image = Gallery.Get(_imageId);
            // Only the exact value "on" selects Lcms, and a missing or different value means no
            // color management. The download branch ignores this and produces both.
            ColorManagementEngine colorManagementEngine = _request["colorManagement"] == "on" ? ColorManagementEngine.Lcms : ColorManagementEngine.None;
            FileFormat fileFormat = GetFileFormat(image.Path, false);
            if (_isPreview)
            {
                // The preview is first resized into a temporary file. That smaller file, not the
                // original, is then converted into the response and deleted afterwards.
                string tempPreviewFilename = ResizeToPreview(image.Path, fileFormat, Convert.ToInt32(_request["thumbWidth"]), Convert.ToInt32(_request["thumbHeight"]));
                PutToResponse(tempPreviewFilename, _response, fileFormat, delegate(string filename, Stream outputStream) 
                {
                    ConvertCmykToRgb(filename, outputStream, Utils.MakeWriterSettings(fileFormat), colorManagementEngine);
                });
                File.Delete(tempPreviewFilename);
            }
            else
            {
                List<string> resultFilenameList = new List<string>() { image.Path };
                foreach (ColorManagementEngine cms in new ColorManagementEngine[] { ColorManagementEngine.None, ColorManagementEngine.Lcms})
                {
                    // For an image named photo.jpg this yields photo.Rgb.None.jpeg and
                    // photo.Rgb.Lcms.jpeg in the session temp folder.
                    string resultFilename = context.Server.MapPath(
                        Path.Combine(TempPath, string.Format("{0}.Rgb.{1}.{2}", Path.GetFileNameWithoutExtension(image.Name), cms, fileFormat.ToString().ToLower())));
                    using (FileStream resultStream = new FileStream(resultFilename, FileMode.Create))
                    {
                        ConvertCmykToRgb(image.Path, resultStream, Utils.MakeWriterSettings(fileFormat), cms);
                        // A path is added only after its conversion finished without throwing.
                        resultFilenameList.Add(resultFilename);
                    }
                }
                PutToResponse(_response, resultFilenameList, string.Format("{0}.ConvertToRgb.zip", image.Name), _request.QueryString["downloadToken"]);
                foreach (string resultFilename in resultFilenameList)
                {
                    // The original is the first list entry and is skipped by a case-insensitive
                    // comparison of full paths, so only generated files are deleted.
                    if (!String.Equals(Path.GetFullPath(resultFilename), Path.GetFullPath(image.Path), StringComparison.OrdinalIgnoreCase))
                    {
                        File.Delete(resultFilename);
                    }
                }
            }
        }

        protected abstract void ConvertCmykToRgb(string filename, Stream outputStream, WriterSettings writerSettings, ColorManagementEngine colorManagementEngine);

        /// <summary>
        /// Every output is JPEG whatever the source format, so the preview content type, the writer
        /// settings and the zip entry extensions all come out as JPEG.
        /// </summary>
        protected override FileFormat GetFileFormat(string filename, bool useLosslessCompression)
        {
            return FileFormat.Jpeg;
        }
    }
}
