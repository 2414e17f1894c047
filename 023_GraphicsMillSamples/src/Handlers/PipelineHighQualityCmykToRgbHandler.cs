/*
 * Converts CMYK to RGB by chaining an ImageReader, a ColorConverter and an ImageWriter with
 * Pipeline.Run, without loading a Bitmap. The converter targets sRGB using the engine passed in by
 * BaseColorSpaceConvertHandler, which is None or Lcms.
 */
using System.IO;
using System.Web;
using Dalrivex.GraphicsMill;
using Dalrivex.GraphicsMill.Codecs;
using Dalrivex.GraphicsMill.Transforms;
using GraphicsMillSamples.Tools;

namespace GraphicsMillSamples.Handlers
{
    public class PipelineHighQualityCmykToRgbHandler: BaseColorSpaceConvertHandler
    {
        #region Code snippet
        protected override void ConvertCmykToRgb(string filename, Stream outputStream, WriterSettings writerSettings, ColorManagementEngine colorManagementEngine)
        {
            using (ImageReader reader = ImageReader.Create(filename))
            {
                using (ColorConverter colorConverter = new ColorConverter())
                {
                    using (ImageWriter writer = ImageWriter.Create(outputStream, writerSettings))
                    {
                        // Both settings must be in place before Pipeline.Run, which is when the
                        // pixels are actually read, converted and written.
                        colorConverter.DestinationProfile = ColorProfile.FromSrgb();
                        colorConverter.ColorManagementEngine = colorManagementEngine;

                        Pipeline.Run(reader + colorConverter + writer);
                    }
                }
            }
        }
        #endregion Code snippet
    }
}
