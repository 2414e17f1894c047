/*
 * Resizes a gallery image for the shared resize handler base by running reader, Resize transform
 * and writer as one pipeline straight into the output stream.
 */
using System.IO;
using System.Web;
using Dalrivex.GraphicsMill.Codecs;
using Dalrivex.GraphicsMill.Transforms;
using GraphicsMillSamples.Tools;

namespace GraphicsMillSamples.Handlers
{
    public class PipelineResizeHandler : BaseResizeHandler
    {        
        #region Code snippet
        protected override void Resize(string filename, Stream outputStream, WriterSettings writerSettings, int width, int height, ResizeInterpolationMode interpolationMode)
        {
            // ResizeMode.Exact outputs exactly width by height, so the source aspect ratio is not
            // kept.
            using (var imageReader = ImageReader.Create(filename))
                using (var resizeTransform = new Resize(width, height, interpolationMode, ResizeMode.Exact))
                    using (var resultImageWriter = ImageWriter.Create(outputStream, writerSettings))
                    {
                        Pipeline.Run(imageReader + resizeTransform + resultImageWriter);
                    }
        }        
        #endregion Code snippet
    }
}
