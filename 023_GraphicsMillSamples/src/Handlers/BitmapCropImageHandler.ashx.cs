/*
 * Crops a gallery image to a requested rectangle and sends either a thumbnail preview of the crop
 * or the full crop as a named download. Both paths run Crop through PutToResponse. The preview
 * first crops into a memory stream and then builds the thumbnail from that stream.
 */
using System;
using System.IO;
using Dalrivex.GraphicsMill.AjaxControls;
using Dalrivex.GraphicsMill;
using Dalrivex.GraphicsMill.Codecs;
using Dalrivex.GraphicsMill.Transforms;
using GraphicsMillSamples.Tools;

namespace GraphicsMillSamples.Handlers
{
    public class BitmapCropImageHandler : BaseImageHandler
    {
        /// <summary>
        /// Handles request and either returns cropped image or preview
        /// </summary>
        public override void ProcessRequest(System.Web.HttpContext context)
        {
            base.ProcessRequest(context);

            var imageItem = Gallery.Get(_imageId);
            // Convert.ToInt32 turns a missing value into 0 and throws FormatException on text that
            // is not a number.
            int x = Convert.ToInt32(_request["x"]);
            int y = Convert.ToInt32(_request["y"]);
            int width = Convert.ToInt32(_request["width"]);
            int height = Convert.ToInt32(_request["height"]);

            if (_isPreview)
            {
                FileFormat fileFormat = GetFileFormat(imageItem.Path, false);
                PutToResponse(imageItem.Path, _response, fileFormat, (filename, outputStream) =>
                {
                    // The crop is written in the same format that is used for the preview, so the
                    // reader below can decode it.
                    var tempWriterSettings = Utils.MakeWriterSettings(fileFormat);
                    using (MemoryStream tempStream = new MemoryStream())
                    {
                        Crop(filename, tempStream, tempWriterSettings, x, y, width, height);
                        // Rewinds so that the reader sees the cropped image from its first byte.
                        tempStream.Position = 0;
                        using (var reader = ImageReader.Create(tempStream))
                        {
                            CreatePreviewImage(reader, outputStream, tempWriterSettings,
                                Convert.ToInt32(_request["thumbWidth"]),
                                Convert.ToInt32(_request["thumbHeight"]));
                        }
                    }
                });
            }
            else
            {
                FileFormat fileFormat = GetFileFormat(imageItem.Path, true);
                // The download name keeps the original base name, e.g. beach.jpg with a format
                // named Png gives beach_crop.png.
                string filename = string.Format("{0}_crop.{1}", Path.GetFileNameWithoutExtension(imageItem.Name), fileFormat.ToString().ToLower());
                PutToResponse(imageItem.Path, _response, filename, _request.QueryString["downloadToken"], (inputFilename, outputStream) =>
                    {
                        Crop(inputFilename, outputStream, Utils.MakeWriterSettings(fileFormat), x, y, width, height);
                    });
            }
        }

        #region Code snippet
        /// <summary>
        /// Crops an Image
        /// </summary>
        private void Crop(String filename, Stream outputStream, WriterSettings writerSettings, int x, int y, int width, int height)
        {
            using (Bitmap bitmap = new Bitmap(filename))
            {
                // Intersecting with the bitmap bounds keeps the crop inside the image, e.g. an 800
                // by 600 image and a request of (700, 500, 200, 200) give (700, 500, 100, 100).
                var cropRectangle = System.Drawing.Rectangle.Intersect(
                    new System.Drawing.Rectangle(x, y, width, height),
                    new System.Drawing.Rectangle(0, 0, bitmap.Width, bitmap.Height));

                using (Crop crop = new Crop(cropRectangle))
                {
                    Bitmap result = crop.Apply(bitmap);
                    result.Save(outputStream, writerSettings);
                }
            }
        }
        #endregion Code snippet
    }
}
