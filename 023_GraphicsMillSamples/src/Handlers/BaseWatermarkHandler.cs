/*
 * Draws a text watermark on a gallery image, taking the font, size, style and color from the query
 * string. A preview request shrinks the image into a temporary file, scales the font to match,
 * watermarks it, converts a CMYK result to sRGB and streams it. A download request watermarks the
 * full image and sends it as an attachment. Subclasses supply Watermark, while this class prepares
 * TextSettings, chooses formats, and handles the color conversion and the temporary file.
 */
using System;
using System.IO;
using System.Web;
using Dalrivex.GraphicsMill;
using Dalrivex.GraphicsMill.Codecs;
using Dalrivex.GraphicsMill.Drawing;
using Dalrivex.GraphicsMill.Transforms;
using GraphicsMillSamples.Tools;

namespace GraphicsMillSamples.Handlers
{
    public abstract class BaseWatermarkHandler : BaseImageHandler
    {
        public override void ProcessRequest(HttpContext context)
        {
            base.ProcessRequest(context);

            GalleryItem image = Gallery.Get(_imageId);
            string text = _request["watermarkText"];
            // fontColor is hex without the leading #, so FF0000 becomes red. fontSize is a size
            // name that GetFontSize turns into a number based on the full image's area.
            TextSettings textSettings = new TextSettings()
            {
                FontFamily = _request["fontFamily"], 
                FontSize = GetFontSize(image, _request["fontSize"]), 
                IsBold = Convert.ToBoolean(_request["isBold"]), 
                IsItalic = Convert.ToBoolean(_request["isItalic"]), 
                IsUnderlined = Convert.ToBoolean(_request["isUnderlined"]), 
                Color = System.Drawing.ColorTranslator.FromHtml("#" + _request["fontColor"]) 
            };

            if (_isPreview)
            {
                FileFormat fileFormat = GetFileFormat(image.Path, false);
                WriterSettings writerSettings = Utils.MakeWriterSettings(fileFormat);
                string tempPreviewFilename = ResizeToPreview(image.Path, fileFormat, Convert.ToInt32(_request["thumbWidth"]), Convert.ToInt32(_request["thumbHeight"]));
                PutToResponse(tempPreviewFilename, _response, fileFormat, delegate(string filename, Stream outputStream) 
                {
                    // This reader is used only to check the preview's color space. Watermark opens
                    // the same file again through filename.
                    using (ImageReader reader = ImageReader.Create(tempPreviewFilename))
                    {
                        // Text that is only whitespace counts as no text. The preview is then
                        // copied through unchanged, after conversion to sRGB if it is CMYK.
                        if (string.IsNullOrEmpty(text.Trim()))
                        {
                            using (ImageWriter writer = ImageWriter.Create(outputStream, writerSettings))
                            {
                                if (reader.PixelFormat.ColorSpace == ColorSpace.Cmyk)
                                {
                                    ConvertCmykToRgb(reader, writer);
                                }
                                else
                                {
                                    Pipeline.Run(reader + writer);
                                }
                            }
                        }
                        else
                        {
                            // The size was computed for the full image, so it is scaled down to
                            // the preview before drawing.
                            textSettings.FontSize = MakePreviewFontSize(image.Path, tempPreviewFilename, textSettings.FontSize);
                            if (reader.PixelFormat.ColorSpace == ColorSpace.Cmyk)
                            {
                                // A CMYK preview is first watermarked into memory, then rewound
                                // and converted to sRGB on its way to the response.
                                using (MemoryStream tempStream = new MemoryStream())
                                {
                                    Watermark(filename, tempStream, writerSettings, text, textSettings);
                                    tempStream.Position = 0;
                                    using (ImageReader tempReader = ImageReader.Create(tempStream))
                                    {
                                        using (ImageWriter outputWriter = ImageWriter.Create(outputStream, writerSettings))
                                        {
                                            ConvertCmykToRgb(tempReader, outputWriter);
                                        }
                                    }
                                }
                            }
                            else
                            {
                                Watermark(filename, outputStream, writerSettings, text, textSettings);
                            }
                        }
                    }
                });
                // Runs after the response is flushed, because CompleteRequest does not stop this
                // method.
                File.Delete(tempPreviewFilename);
            }
            else
            {
                // Downloads use the lossless variant of the source format and keep the source
                // color space, so no CMYK conversion happens here.
                FileFormat fileFormat = base.GetFileFormat(image.Path, true);
                WriterSettings writerSettings = Utils.MakeWriterSettings(fileFormat);
                string resultFileName = string.Format("{0}.Watermark.{1}", Path.GetFileNameWithoutExtension(image.Name), fileFormat.ToString().ToLower());
                PutToResponse(image.Path, _response, resultFileName, _request.QueryString["downloadToken"], delegate(string filename, Stream outputStream) 
                {
                    // Only null or empty text skips drawing. Unlike in the preview branch,
                    // whitespace-only text still goes to Watermark here.
                    if (string.IsNullOrEmpty(text))
                    {
                        using (ImageReader reader = ImageReader.Create(image.Path))
                        {
                            using (ImageWriter writer = ImageWriter.Create(outputStream, writerSettings))
                            {
                                Pipeline.Run(reader + writer);
                            }
                        }
                    }
                    else
                    {
                        Watermark(filename, outputStream, writerSettings, text, textSettings);
                    }
                });
            }
        }

        /// <summary>
        /// Derives the size from the pixel area. A 3000x2000 image gives 6,000,000 / 30000 = 200
        /// for Big, 150 for Medium, and 120 for Small or any other value. Integer division
        /// truncates, so a very small image can get 0.
        /// </summary>
        private int GetFontSize(GalleryItem image, string type)
        {
            using (ImageReader reader = ImageReader.Create(image.Path))
            {
                switch (type)
                {
                    case "Big":
                        return reader.Width * reader.Height / 30000;
                    case "Medium":
                        return reader.Width * reader.Height / 40000;
                    // "Small"
                    default:
                        return reader.Width * reader.Height / 50000;
                }
            }
        }

        /// <summary>
        /// Scales by the preview's longer side. A 3000x2000 source shown as 290x193 gives 290 /
        /// 3000 ≈ 0.0967, so size 200 becomes 19. The result is never below 1.
        /// </summary>
        private int MakePreviewFontSize(string sourceFilename, string previewFilename, int fontSize)
        {
            using (ImageReader sourceReader = ImageReader.Create(sourceFilename)) 
            {
                using (ImageReader previewReader = ImageReader.Create(previewFilename))
                {
                    double scale = previewReader.Width > previewReader.Height
                        ? (double)previewReader.Width / (double)sourceReader.Width
                        : (double)previewReader.Height / (double)sourceReader.Height;

                    return Math.Max((int)(fontSize * scale), 1);
                }
            }
        }
    
        protected abstract void Watermark(string filename, Stream outputStream, WriterSettings writerSettings, string text, TextSettings textSettings);

        /// <summary>
        /// The destination is always sRGB and the engine always Lcms, whatever the query string
        /// says. Reader, converter and writer run as one pipeline.
        /// </summary>
        private void ConvertCmykToRgb(ImageReader reader, ImageWriter writer)
        {
            using (ColorConverter colorConverter = new ColorConverter())
            {
                colorConverter.DestinationProfile = ColorProfile.FromSrgb();
                colorConverter.ColorManagementEngine = ColorManagementEngine.Lcms;

                Pipeline.Run(reader + colorConverter + writer);
            }
        }
    }
}
