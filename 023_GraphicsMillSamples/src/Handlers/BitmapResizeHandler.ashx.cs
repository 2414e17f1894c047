/*
 * Resizes an image file to the requested width and height with the given interpolation mode,
 * loading the whole image into a bitmap, and writes it to the output stream with the given writer
 * settings.
 */
using System;
using System.IO;
using Dalrivex.GraphicsMill;
using Dalrivex.GraphicsMill.Codecs;
using Dalrivex.GraphicsMill.Transforms;

namespace GraphicsMillSamples.Handlers
{
    /// <summary>
    /// Resizing handler with Bitmap
    /// </summary>
    public class BitmapResizeHandler : BaseResizeHandler
    {
        #region Code snippet
        /// <summary>
        /// Resizes passed image
        /// </summary>
        protected override void Resize(String filename, Stream outputStream, WriterSettings writerSettings, int width, int height, ResizeInterpolationMode interpolationMode)
        {
            using (Bitmap bitmap = new Bitmap(filename))
            {
                bitmap.Transforms.Resize(width, height, interpolationMode);
                bitmap.Save(outputStream, writerSettings);
            }
        }
        #endregion Code snippet
    }
}
