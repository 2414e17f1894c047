/*
 * Converts CMYK to RGB by loading the whole image into a Bitmap and converting it in place to sRGB
 * with the engine the caller passes in. The source's alpha channel and extended-format flag are
 * carried into the conversion, and the result is saved to the output stream.
 */
using System;
using System.IO;
using System.Web;
using System.Web.SessionState;
using Dalrivex.GraphicsMill;
using Dalrivex.GraphicsMill.Codecs;
using Dalrivex.GraphicsMill.Transforms;
using GraphicsMillSamples.Tools;


namespace GraphicsMillSamples.Handlers
{
    public class BitmapHighQualityCmykToRgbHandler : BaseColorSpaceConvertHandler
    {
        #region Code snippet
        protected override void ConvertCmykToRgb(string filename, Stream outputStream, WriterSettings writerSettings, ColorManagementEngine colorManagementEngine)
        {
            using (Bitmap img = new Bitmap(filename))
            {
                img.ColorManagement.DestinationProfile = ColorProfile.FromSrgb();
                img.ColorManagement.ColorManagementEngine = colorManagementEngine;

                img.ColorManagement.Convert(ColorSpace.Rgb, img.HasAlpha, img.PixelFormat.IsExtended);

                img.Save(outputStream, writerSettings);
            }
        }
        #endregion Code snippet
    }
}
