/*
 * Stamps a line of text into the bottom-right corner of an image while streaming it from a reader,
 * through a drawing stage, to a writer. The Draw handler is attached before the pipeline runs. It
 * builds the font from textSettings, measures the text and draws it with a margin of 5% of the
 * image size from the right and bottom edges.
 */
using System;
using System.Drawing;
using System.IO;
using Dalrivex.GraphicsMill;
using Dalrivex.GraphicsMill.Codecs;

namespace GraphicsMillSamples.Handlers
{
    public class PipelineWatermarkHandler : BaseWatermarkHandler
    {
        #region Code snippet
        protected override void Watermark(String filename, Stream outputStream, WriterSettings writerSettings, String text, TextSettings textSettings)
        {
            using (ImageReader input = ImageReader.Create(filename))
            using (Dalrivex.GraphicsMill.Drawing.GraphicsDrawer drawer = new Dalrivex.GraphicsMill.Drawing.GraphicsDrawer())
            {
                drawer.Draw += delegate(Object sender, Dalrivex.GraphicsMill.Drawing.GraphicsDrawEventArgs e)
                {
                    using (
                        Dalrivex.GraphicsMill.Drawing.Font font = new Dalrivex.GraphicsMill.Drawing.Font(textSettings.FontFamily, textSettings.FontSize, textSettings.IsBold, textSettings.IsItalic))
                    {
                        font.Underline = textSettings.IsUnderlined;

                        // Calculate text location
                        Size textSize = Dalrivex.GraphicsMill.Drawing.Graphics.MeasureString(text, font);
                        // The margins scale with the image: for 1000 by 800 and text of 300 by 40
                        // they are 50 and 40, so the text starts at (650, 720).
                        float marginX = 0.05f * e.Width;
                        float marginY = 0.05f * e.Height;
                        Point textLocation = new Point(((int)(e.Width - textSize.Width - marginX)), ((int)(e.Height - textSize.Height - marginY)));

                        // Draw text
                        Dalrivex.GraphicsMill.Drawing.SolidBrush brush = new Dalrivex.GraphicsMill.Drawing.SolidBrush(new RgbColor(textSettings.Color));
                        e.Graphics.DrawString(text, font, brush, textLocation);
                    }
                };

                // The writer wraps the caller's stream; the pipeline passes the image from input
                // through drawer into output.
                using (ImageWriter output = ImageWriter.Create(outputStream, writerSettings))
                    Pipeline.Run(input + drawer + output);
            }
        }
        #endregion Code snippet
    }
}
