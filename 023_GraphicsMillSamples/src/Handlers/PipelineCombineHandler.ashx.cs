/*
 * Overlays a resized, rotated top image on a background in one streaming pipeline. The top image
 * is its own reader, resize and rotate chain, used as the Combiner's top image. Its position is
 * set in the Combiner's OnInit handler, once the rotated size is known, by mapping the offset
 * between the two rectangles' centres onto the real background size.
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
    /// <summary>
    /// Provides an example of combining a resized and rotated image with a background in a pipeline.
    /// </summary>
    public class PipelineCombineHandler : BaseCombineHandler
    {
        #region Code snippet
        protected override void Combine(string backgroundFilename, string topImageFilename, Stream outputStream, WriterSettings writerSettings, ImageRectangle backgroundImageRect, ImageRectangle topImageRect, float angle)
        {
            using (var backgroundImageReader = ImageReader.Create(backgroundFilename))
                using (var topImageReader = ImageReader.Create(topImageFilename))
                    using (var resizeImageTransform = new Resize((int)topImageRect.Width, (int)topImageRect.Height, ResizeInterpolationMode.High, ResizeMode.Exact))
                        using (var rotateTransform = new Rotate(angle, RgbColor.Transparent, InterpolationMode.High))
                            using (var combinerTransform = new Combiner())
                                using (var resultImageWriter = ImageWriter.Create(outputStream, writerSettings))
                                {
                                    combinerTransform.TopImage = topImageReader + resizeImageTransform + rotateTransform;
                                    combinerTransform.Mode = CombineMode.SourceOver;
                                    combinerTransform.AutoDisposeTopImage = true;
                                    combinerTransform.OnInit += (sender, e) =>
                                    {
                                        var initArgs = e as CombinerOnInitEventArgs;

                                        // The rectangles share the background rectangle's
                                        // coordinates, so the centre offset is taken as a fraction
                                        // of its size and scaled to the real image. Example: a
                                        // 500-wide background rect centred at 250, a top rect
                                        // centred at 300, a real background 2000 wide and a
                                        // rotated top 400 wide give relative -0.1 and offset -200.
                                        // Then X = 1000 + 200 - 200 = 1000, which puts the top
                                        // image's centre at 1200, the same 60% across as in the
                                        // rectangle.
                                        var relativeOffsetX = (backgroundImageRect.CenterX - topImageRect.CenterX) / backgroundImageRect.Width;
                                        var offsetXPixels = initArgs.ImageParams.Width * relativeOffsetX;

                                        var relativeOffsetY = (backgroundImageRect.CenterY - topImageRect.CenterY) / backgroundImageRect.Height;
                                        var offsetYPixels = backgroundImageReader.Height * relativeOffsetY;

                                        // Subtracting half of the rotated top image's size turns
                                        // the target centre into a top-left corner.
                                        var topImageX = (int)Math.Round((backgroundImageReader.Width / 2) - (offsetXPixels) - (initArgs.TopImageParams.Width / 2));
                                        var topImageY = (int)Math.Round((backgroundImageReader.Height / 2) - (offsetYPixels) - (initArgs.TopImageParams.Height / 2));

                                        ((Combiner)sender).X = topImageX;
                                        ((Combiner)sender).Y = topImageY;
                                    };

                                    Pipeline.Run(backgroundImageReader + combinerTransform + resultImageWriter);
                                }
        }                
        #endregion Code snippet
    }
}
