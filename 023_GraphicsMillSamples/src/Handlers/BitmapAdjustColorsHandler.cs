/*
 * HTTP handler that applies brightness, contrast, HSL and optional auto levels to a gallery image
 * and writes the result to the response. Settings come from query values parsed with the invariant
 * culture. A preview request first resizes the image into a temporary file and adjusts that. Any
 * other request adjusts the full image and sends it as a named download. In both paths, settings
 * that are all zero or false skip the adjustment, and the image is copied through a
 * reader-to-writer pipeline instead.
 */
using System;
using System.Web;
using System.Globalization;
using System.Reflection;
using System.IO;

using Dalrivex.GraphicsMill;
using Dalrivex.GraphicsMill.Codecs;
using Dalrivex.GraphicsMill.Transforms;

using GraphicsMillSamples.Tools;

namespace GraphicsMillSamples.Handlers
{
    public class BitmapAdjustColorsHandler : BaseImageHandler
    {
        public override void ProcessRequest(HttpContext context)
        {
            // The base call runs first, because _imageId, _request, _response and _isPreview are
            // used right after it.
            base.ProcessRequest(context);

            var image = Gallery.Get(_imageId);
            var colorSettings = new ColorSettings
            {
                Brightness = (float) Convert.ToDouble(_request["brightness"], CultureInfo.InvariantCulture),
                Contrast = (float) Convert.ToDouble(_request["contrast"], CultureInfo.InvariantCulture),
                Hue = (float) Convert.ToDouble(_request["hue"], CultureInfo.InvariantCulture),
                Saturation = (float) Convert.ToDouble(_request["saturation"], CultureInfo.InvariantCulture),
                Lightness = (float) Convert.ToDouble(_request["lightness"], CultureInfo.InvariantCulture),
                AutoLevels = Convert.ToBoolean(_request["autoLevels"]),
                AutoContrast = Convert.ToBoolean(_request["autoContrast"])
            };

            if (_isPreview)
            {
                FileFormat fileFormat = GetFileFormat(image.Path, false);
                var writerSettings = Utils.MakeWriterSettings(fileFormat);
                // Missing thumbWidth or thumbHeight values convert to 0 here.
                string tempPreviewFilename = ResizeToPreview(image.Path, fileFormat,
                                                             Convert.ToInt32(_request["thumbWidth"]),
                                                             Convert.ToInt32(_request["thumbHeight"]));
                PutToResponse(tempPreviewFilename, _response, fileFormat,
                              delegate (string filename, Stream outputStream)
                              {
                                  if (IsReseted(colorSettings))
                                  {
                                      using (var imageReader = ImageReader.Create(tempPreviewFilename))
                                      {
                                          using (var imageWriter = ImageWriter.Create(outputStream, writerSettings))
                                          {
                                              Pipeline.Run(imageReader + imageWriter);
                                          }
                                      }
                                  }
                                  else
                                  {
                                      AdjustColors(filename, outputStream, writerSettings, colorSettings);
                                  }
                              });
                // The temporary preview file is deleted only after PutToResponse returns, because
                // the callback reads it.
                File.Delete(tempPreviewFilename);
            }
            else
            {
                FileFormat fileFormat = GetFileFormat(image.Path, true);
                var writerSettings = Utils.MakeWriterSettings(fileFormat);

                // The download name joins the base name, ".AdjustColors." and the lower-cased
                // format, so "beach.png" with FileFormat.Bmp becomes "beach.AdjustColors.bmp".
                string fileName = string.Format("{0}.AdjustColors.{1}", Path.GetFileNameWithoutExtension(image.Name), fileFormat.ToString().ToLower());

                PutToResponse(image.Path, _response, fileName, _request.QueryString["downloadToken"], delegate(string filename, Stream outputStream)
                    {
                        if(IsReseted(colorSettings))
                        {
                            using (var imageReader = ImageReader.Create(image.Path))
                            {
                                using (var imageWriter = ImageWriter.Create(outputStream, writerSettings))
                                {
                                    Pipeline.Run(imageReader + imageWriter);
                                }
                            }
                        }
                        else
                        {
                            AdjustColors(filename, outputStream, writerSettings, colorSettings);
                        }
                    });
            }
        }

        /// <summary>
        /// Returns true when every public float field of the settings is zero and every public bool
        /// field is false. It stops at the first field that differs.
        /// </summary>
        private bool IsReseted(ColorSettings colorSettings)
        {
            bool result = true;

            // Reflection walks the public fields, so any new float or bool field added to
            // ColorSettings is checked without changing this method.
            foreach (var field in colorSettings.GetType().GetFields())
            {
                if ((field.FieldType == typeof(float) && (float)field.GetValue(colorSettings) != 0) ||
                    (field.FieldType == typeof(bool) && (bool)field.GetValue(colorSettings)))
                {
                    result = false;
                    break;
                }
            }

            return result;
        }

        #region Code snippet
        /// <summary>
        /// Loads the whole bitmap and applies brightness, then contrast, then HSL, then optional
        /// auto levels, before saving to the response stream. The order matters because each
        /// transform works on the previous one's output.
        /// </summary>
        private void AdjustColors(string filename, Stream outputStream, WriterSettings writerSettings, ColorSettings colorSettings)
        {
            using (var bitmap = new Bitmap(filename))
            {
                // Brightness always uses the explicit value, with Auto turned off.
                var brightness = new Brightness(colorSettings.Brightness) { Auto = false };
                bitmap.ApplyTransform(brightness);

                // Contrast switches to its automatic mode when AutoContrast is set.
                var contrast = new Contrast(colorSettings.Contrast) { Auto = colorSettings.AutoContrast };
                bitmap.ApplyTransform(contrast);

                var hsl = new AdjustHsl(colorSettings.Hue, colorSettings.Saturation, colorSettings.Lightness);
                bitmap.ApplyTransform(hsl);

                if (colorSettings.AutoLevels)
                {
                    var levels = new Levels {Auto = true};
                    bitmap.ApplyTransform(levels);
                }

                // The output is encoded with the same writer settings that were chosen for the
                // file format.
                bitmap.Save(outputStream, writerSettings);
            }
        }
        #endregion Code snippet
    }
}
