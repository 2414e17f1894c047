/*
 * Watermark handler that builds a CMYK watermark with alpha and blends it onto the source while
 * streaming. The text is measured and rendered into a mask of exactly that size. The mask then
 * becomes the alpha channel of a colour-filled CMYK bitmap. Finally a reader, a Combiner holding
 * the watermark and a writer run as one pipeline into the output stream.
 */
using System;
using System.IO;
using System.Web;
using Dalrivex.GraphicsMill;
using Dalrivex.GraphicsMill.Codecs;
using Dalrivex.GraphicsMill.Drawing;
using Dalrivex.GraphicsMill.Transforms;

namespace GraphicsMillSamples.Handlers
{
    /// <summary>
    /// Provides example of CMYK channels using.
    /// </summary>
    public class PipelineCmykWatermarkHandler : BaseWatermarkHandler
    {        
        #region Code snippet
        /// <summary>
        /// Text is drawn white on black and converted to grayscale. The grey levels then become the
        /// alpha channel of a bitmap filled with the text colour.
        /// </summary>
        protected override void Watermark(string filename, Stream outputStream, WriterSettings writerSettings, string text, TextSettings textSettings)
        {
            var font = new Dalrivex.GraphicsMill.Drawing.Font(textSettings.FontFamily, textSettings.FontSize, textSettings.IsBold, textSettings.IsItalic);
            font.Underline = textSettings.IsUnderlined;

            var textSize = Graphics.MeasureString(text, font);
            
            // The black background becomes zero alpha, so only the white glyph pixels stay visible
            // in the watermark.
            using (var mask = new Bitmap(textSize.Width, textSize.Height, PixelFormat.Format24bppRgb, RgbColor.Black))
            {
                // The graphics object is disposed before the mask's pixel format is converted, so
                // drawing completes first.
                using (var maskGraphics = mask.GetGraphics())
                {
                    var textBrush = new SolidBrush(RgbColor.White); // white
                    maskGraphics.DrawString(text, font, textBrush, new System.Drawing.Point(0, 0));
                }

                // convert mask to grayscale:
                mask.ColorManagement.Convert(PixelFormat.Format8bppGrayscale);

                // 40 bits per pixel: an 8-bit alpha channel plus four 8-bit CMYK channels, filled
                // with the text colour; the alpha is replaced next.
                using (var watermark = new Bitmap(textSize.Width, textSize.Height, PixelFormat.Format40bppAcmyk, new RgbColor(textSettings.Color)))
                {
                    // Use the grayscale image as its alpha channel:
                    watermark.Channels[watermark.Channels.AlphaIndex] = mask;

                    // Add watermark:
                    using (var imageReader = ImageReader.Create(filename))                    
                        using (var combiner = new Combiner())
                            using (var manualWriter = ImageWriter.Create(outputStream, writerSettings))
                            {
                                combiner.TopImage = watermark;
                                combiner.Mode = CombineMode.SourceOver;
                                // Leaves a margin of 5% of the image size at the right and bottom.
                                // Example: a 1000-pixel-wide image and 200-pixel-wide text give X
                                // = 1000 - 200 - 50 = 750.
                                combiner.X = (int)(imageReader.Width - textSize.Width - 0.05f * imageReader.Width);
                                combiner.Y = (int)(imageReader.Height - textSize.Height - 0.05f * imageReader.Height);
                                Pipeline.Run(imageReader + combiner + manualWriter);
                            }
                }
            }
        }
        #endregion Code snippet
    }
}
