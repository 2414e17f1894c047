/*
 * Draws an overlay image onto a background, at a position and size given in the client's display
 * coordinates, and writes the result to the output stream. Combine resizes and rotates the overlay
 * and converts the offset between the two rectangles' centers into background pixels. For a CMYK
 * background it brings the overlay into the same color space, then alpha-blends the overlay and
 * saves the background.
 */
using System;
using System.IO;
using Dalrivex.GraphicsMill.AjaxControls;
using Dalrivex.GraphicsMill;
using Dalrivex.GraphicsMill.Codecs;
using Dalrivex.GraphicsMill.Transforms;

namespace GraphicsMillSamples.Handlers
{
    /// <summary>
    /// Combines background with overlay
    /// </summary>
    public class BitmapCombineHandler : BaseCombineHandler
    {
        #region Code snippet
        /// <summary>
        /// Combines background with overlay
        /// </summary>
        protected override void Combine(
            String backgroundFilename,
            String overlayFilename,
            Stream output,
            WriterSettings writerSettings,
            ImageRectangle backgroundRect,
            ImageRectangle overlayRect,
            float angle)
        {
            using (Bitmap background = new Bitmap(backgroundFilename))
            using (Bitmap overlay = new Bitmap(overlayFilename))
            {
                // Apply transformation to overlay, i.e. resize and rotate
                overlay.Transforms.Resize((int)overlayRect.Width, (int)overlayRect.Height);
                // Rotation fills the uncovered corners with transparency, so overlay.Width and
                // Height below are the rotated bounds, which are used to center it.
                overlay.Transforms.Rotate(angle, RgbColor.Transparent);

                // Calculate coordinates of the overlay in image coordinates
                // Coordinates of the top left corner of the overlay
                double actualLeft = (backgroundRect.CenterX - overlayRect.CenterX) / backgroundRect.Width;
                // The offset between the centers is taken as a fraction of the displayed
                // background width and scaled to the pixel width. E.g. display width 500 centered
                // at 250, overlay center at 300 and a 1000 px background give actualLeft = -0.1
                // and left = -100.
                double left = background.Width * actualLeft;
                double actualTop = (backgroundRect.CenterY - overlayRect.CenterY) / backgroundRect.Height;
                double top = background.Height * actualTop;

                // Places the overlay's center at the background's center minus the offset;
                // continuing the example with a 200 px overlay, x = 500 + 100 - 100 = 500.
                int x = (int)Math.Round(background.Width / 2 - left - overlay.Width / 2);
                int y = (int)Math.Round(background.Height / 2 - top - overlay.Height / 2);

                // Prepare color profile, if outputting to cmyk
                if (background.PixelFormat.IsCmyk)
                {
                    // Converting the overlay to the background's profile and to its CMYK format
                    // with alpha added keeps its transparency for the blend.
                    overlay.ColorManagement.DestinationProfile = background.ColorProfile;
                    overlay.ColorManagement.ColorManagementEngine = ColorManagementEngine.LittleCms;
                    overlay.ColorManagement.Convert(PixelFormat.AddAlpha(background.PixelFormat));
                }

                // Combine images
                overlay.Draw(background, x, y, overlay.Width, overlay.Height, Dalrivex.GraphicsMill.Transforms.CombineMode.Alpha);
                // Only the background is saved, since the overlay has been drawn into it.
                background.Save(output, writerSettings);
            }
        }
        #endregion Code snippet
    }
}
