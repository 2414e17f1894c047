/*
 * Draws the watermark text onto a Bitmap of the whole image and saves it with the given writer
 * settings.
 */
using System.IO;
using System.Web;
using System.Web.SessionState;
using Dalrivex.GraphicsMill;
using Dalrivex.GraphicsMill.Codecs;
using Dalrivex.GraphicsMill.Drawing;

namespace GraphicsMillSamples.Handlers
{
    public class BitmapWatermarkHandler : BaseWatermarkHandler
    {
        #region Code snippet
        protected override void Watermark(string filename, Stream outputStream, WriterSettings writerSettings, string text, TextSettings textSettings)
        {
            using (Bitmap image = new Bitmap(filename))
            {
                using (Graphics graphics = image.GetGraphics())
                {
                    using (Font font = new Font(textSettings.FontFamily, textSettings.FontSize, textSettings.IsBold, textSettings.IsItalic))
                    {
                        // Underline is set separately because the constructor takes only the bold
                        // and italic flags.
                        font.Underline = textSettings.IsUnderlined;
                        System.Drawing.Size textSize = Graphics.MeasureString(text, font);
                        // Places the text at the bottom right with a margin of 5% of each
                        // dimension. A 3000x2000 image with 400x100 text gets x = 3000 - 400 - 150
                        // = 2450 and y = 2000 - 100 - 100 = 1800.
                        System.Drawing.Point point = new System.Drawing.Point((int)(image.Width - textSize.Width - 0.05f * image.Width), (int)(image.Height - textSize.Height - 0.05f * image.Height));
                        SolidBrush brush = new SolidBrush(new RgbColor(textSettings.Color));
                        graphics.DrawString(text, font, brush, point);
                        image.Save(outputStream, writerSettings);
                    }
                }
            }
        }
        #endregion Code snippet
    }
}
