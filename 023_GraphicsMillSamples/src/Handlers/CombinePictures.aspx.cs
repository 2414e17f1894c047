/*
 * Base HTTP handler for compositing an overlay PNG onto a gallery image and returning the result
 * as a download. Subclasses implement Combine. Rectangles for the background and the overlay come
 * from query values parsed with the invariant culture. The overlay's width and height are then
 * rescaled from the client's coordinates to the background image's pixel size, while the centres
 * and angle are passed through unchanged.
 */
using System;
using System.Globalization;
using System.IO;
using System.Web;

using Dalrivex.GraphicsMill;
using Dalrivex.GraphicsMill.Codecs;
using Dalrivex.GraphicsMill.Transforms;

using GraphicsMillSamples.Tools;

namespace GraphicsMillSamples.Handlers
{
    public abstract class BaseCombineHandler : BaseImageHandler
    {
        public override void ProcessRequest(HttpContext context)
        {
            base.ProcessRequest(context);

            var image = Gallery.Get(_imageId);
            // The overlay is always the same PNG, resolved relative to the request path.
            string topImage = context.Server.MapPath("../Images/combine_image.png");
            var backgroundImageRect = new ImageRectangle
            {
                CenterX = Convert.ToDouble(_request["bgCenterX"], CultureInfo.InvariantCulture),
                CenterY = Convert.ToDouble(_request["bgCenterY"], CultureInfo.InvariantCulture),
                Width = Convert.ToDouble(_request["bgWidth"], CultureInfo.InvariantCulture),
                Height = Convert.ToDouble(_request["bgHeight"], CultureInfo.InvariantCulture)
            };
            

            var topImageRect = new ImageRectangle
            {
                CenterX = Convert.ToDouble(_request["fgCenterX"], CultureInfo.InvariantCulture),
                CenterY = Convert.ToDouble(_request["fgCenterY"], CultureInfo.InvariantCulture),
                Width = Convert.ToDouble(_request["fgWidth"], CultureInfo.InvariantCulture),
                Height = Convert.ToDouble(_request["fgHeight"], CultureInfo.InvariantCulture)
            };

            using (var imageReader = ImageReader.Create(image.Path))
            {
                using (var topImageReader = ImageReader.Create(topImage))
                {
                    // Converts the overlay size from client units into image pixels. For example,
                    // fgWidth 100 with bgWidth 400 on a 2000-pixel-wide image gives an overlay
                    // width of 500.
                    topImageRect.Width = topImageRect.Width / backgroundImageRect.Width * imageReader.Width;
                    topImageRect.Height = topImageRect.Height / backgroundImageRect.Height * imageReader.Height;
                }
            }

            // A missing fgAngle converts to 0.
            float topImageAngle = (float)Convert.ToDouble(_request["fgAngle"], CultureInfo.InvariantCulture);            
            FileFormat fileFormat = GetFileFormat(image.Path, true);
            string fileName = string.Format("{0}.Combine.{1}", Path.GetFileNameWithoutExtension(image.Name), fileFormat.ToString().ToLower());

            WriterSettings writerSettings = Utils.MakeWriterSettings(fileFormat);

            // All values are captured by the callback, which PutToResponse runs with a file name
            // and the response stream.
            PutToResponse(image.Path, _response, fileName, _request.QueryString["downloadToken"], delegate(string filename, Stream outputStream)
                { Combine(filename, topImage, outputStream, writerSettings, backgroundImageRect, topImageRect, topImageAngle); });
        }

        /// <summary>
        /// Implementations draw topImage onto the background described by the rectangles, rotated
        /// by angle, and write the result with the given settings.
        /// </summary>
        protected abstract void Combine(string backgroundImage, string topImage, Stream outputStream, WriterSettings writerSettings, ImageRectangle backgroundImageRect, ImageRectangle topImageRect, float angle);
    }
}
