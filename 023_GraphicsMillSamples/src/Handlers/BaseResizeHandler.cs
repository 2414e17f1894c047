/*
 * Resizes a gallery image. A preview request streams one resized copy of the original straight
 * into the response. A download request writes one file per requested size into the session temp
 * folder, zips them with the original and deletes the generated files. The interpolation mode
 * comes from the quality query value, and the actual scaling is left to the subclass's Resize.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Web;
using System.Web.SessionState;
using Dalrivex.GraphicsMill;
using Dalrivex.GraphicsMill.Codecs;
using Dalrivex.GraphicsMill.Transforms;

namespace GraphicsMillSamples.Handlers
{
    public abstract class BaseResizeHandler : BaseImageHandler, IRequiresSessionState
    {
        public override void ProcessRequest(HttpContext context)
        {
            base.ProcessRequest(context);

            ResizeInterpolationMode interpolationMode = GetInterpolationMode(_request.QueryString["quality"]);

            GraphicsMillSamples.Tools.GalleryItem image = GraphicsMillSamples.Tools.Gallery.Get(_imageId);
            
            if (_isPreview)
            {
                // No temporary preview file is made here; the original is resized directly. A
                // missing width or height converts to 0.
                int width = Convert.ToInt32(context.Request.QueryString["width"]);
                int height = Convert.ToInt32(context.Request.QueryString["height"]);

                FileFormat fileFormat = GetFileFormat(image.Path, false);
                PutToResponse(image.Path, _response, fileFormat, delegate(string filename, Stream outputStream) 
                {
                    Resize(filename, outputStream, GraphicsMillSamples.Tools.Utils.MakeWriterSettings(fileFormat), width, height, interpolationMode);
                });
            }
            else
            {
                // Downloads ask for the lossless variant of the source format, while the preview
                // uses GetFileFormat with lossless off.
                FileFormat fileFormat = GraphicsMillSamples.Tools.Utils.GetFileFormat(image.Path, true);

                List<string> resultList = new List<string>() { image.Path };
                Size[] requiredSizes = ParseRequiredSizes(_request);
                foreach (Size size in requiredSizes)
                {
                    // For photo.jpg and a 100x80 size, the entry is named photo_100x80 followed by
                    // the lowercase format extension.
                    string resultFilename = context.Server.MapPath(Path.Combine(TempPath, string.Format("{0}_{1}x{2}.{3}", Path.GetFileNameWithoutExtension(image.Name), size.Width, size.Height, fileFormat.ToString().ToLower())));
                    using (FileStream resultStream = new FileStream(resultFilename, FileMode.Create))
                    {
                        Resize(image.Path, resultStream, GraphicsMillSamples.Tools.Utils.MakeWriterSettings(fileFormat), size.Width, size.Height, interpolationMode);
                    }
                    resultList.Add(resultFilename);
                }
                PutToResponse(_response, resultList, string.Format("{0}.Resized.zip", image.Name), _request.QueryString["downloadToken"]);
                // Deletes every generated file but keeps the original, found by a case-insensitive
                // comparison of full paths.
                foreach (string resultFilename in resultList)
                {
                    if (!String.Equals(Path.GetFullPath(resultFilename), Path.GetFullPath(image.Path), StringComparison.OrdinalIgnoreCase))
                    {
                        File.Delete(resultFilename);
                    }
                }
            }
        }

        /// <summary>
        /// An empty or missing quality means nearest-neighbor. Any other value must exactly match a
        /// ResizeInterpolationMode name, because this Enum.Parse overload is case-sensitive and
        /// throws on unknown names.
        /// </summary>
        private ResizeInterpolationMode GetInterpolationMode(string quality)
        {
            if (string.IsNullOrEmpty(quality))
            {
                return ResizeInterpolationMode.NearestNeighbor;
            }
            else
            {
                return (ResizeInterpolationMode)Enum.Parse(typeof(ResizeInterpolationMode), quality);
            }
        }

        /// <summary>
        /// Pairs repeated width and height query values by position:
        /// width=100&amp;width=200&amp;height=80&amp;height=160 gives 100x80 and 200x160. The
        /// number of width values sets the count, and a value that is not an integer makes
        /// int.Parse throw.
        /// </summary>
        private Size[] ParseRequiredSizes(HttpRequest request) 
        {
            int[] widthValues = Array.ConvertAll(_request.QueryString.GetValues("width"), int.Parse);
            int[] heightValues = Array.ConvertAll(_request.QueryString.GetValues("height"), int.Parse);

            return Enumerable.Range(0, widthValues.Length).Select(i => new Size(widthValues[i], heightValues[i])).ToArray();
        }

        protected abstract void Resize(string filename, Stream outputStream, WriterSettings writerSettings, int width, int height, ResizeInterpolationMode interpolationMode);
    }
}
