/*
 * Base for the image handlers. ProcessRequest copies the request, response, preview flag and image
 * id into fields, which subclasses read after calling it first. It also provides a per-session
 * temporary folder and a preview resizer that writes to a temporary file. Three PutToResponse
 * overloads write the result: an inline image filled by a delegate, a download attachment filled
 * by a delegate, or a zip of files. Each overload clears the response, adds the download-token
 * cookie where a download is sent, flushes, and ends the request pipeline.
 */
using System;
using System.IO;
using System.Collections.Generic;
using System.Web;
using System.Web.SessionState;
using System.Web.Configuration;
using System.Web.UI;
using Dalrivex.GraphicsMill;
using Dalrivex.GraphicsMill.Codecs;
using Dalrivex.GraphicsMill.Transforms;
using System.IO.Packaging;
using GraphicsMillSamples.Tools;
namespace GraphicsMillSamples.Handlers
{
    public class BaseImageHandler : IHttpHandler, IRequiresSessionState
    {
        protected HttpRequest _request;
        protected HttpResponse _response;
        protected bool _isPreview;
        protected string _imageId;
        /// <summary>
        /// Callback that writes the processed image for filename into outputStream. The
        /// PutToResponse overloads pass it the response's output stream.
        /// </summary>
        protected delegate void ProcessImageDelegate(string filename, Stream outputStream);
        /// <summary>
        /// Returns an application-relative path of the form UploadedImagesPath/SessionID/Temp and
        /// creates the mapped folder on first use. Callers must MapPath the result themselves. The
        /// path depends on session state, which the IRequiresSessionState marker makes available.
        /// </summary>
        protected static string TempPath
        {
            get
            {
                if (HttpContext.Current.Session.SessionID == null)
                {
                    throw new InvalidOperationException("SessionID is null.");
                }
                string relativeTempPath = Path.Combine(WebConfigurationManager.AppSettings["UploadedImagesPath"], HttpContext.Current.Session.SessionID, "Temp");
                if (!Directory.Exists(HttpContext.Current.Server.MapPath(relativeTempPath)))
                {
                    Directory.CreateDirectory(HttpContext.Current.Server.MapPath(relativeTempPath));
                }
                return relativeTempPath;
            }
        }

        #region IHttpHandler Members

        /// <summary>
        /// Subclasses call this first, because their own ProcessRequest reads the fields set here.
        /// </summary>
        public virtual void ProcessRequest(HttpContext context)
        {
            _request = context.Request;
            _response = context.Response;
            // Convert.ToBoolean gives false for a missing value and true for "true" in any letter
            // case. Any other text throws FormatException.
            _isPreview = Convert.ToBoolean(_request.QueryString["preview"]);
            _imageId = _request.QueryString["imageId"];
        }

        public bool IsReusable
        {
            get { return true; }
        }

        #endregion
        /// <summary>
        /// Returns a full physical path with a random name and the lowercase format name as its
        /// extension. The caller owns the file and must delete it.
        /// </summary>
        protected string ResizeToPreview(string filename, FileFormat fileFormat, int width, int height)
        {
            string tempPreviewFilename = HttpContext.Current.Server.MapPath(Path.Combine(TempPath, string.Format("{0}.{1}", Path.GetRandomFileName(), fileFormat.ToString().ToLower())));
            using (FileStream fileStream = new FileStream(tempPreviewFilename, FileMode.Create))
            {
                CreatePreviewImage(filename, fileStream, Utils.MakeWriterSettings(fileFormat), width, height);
            }
            return tempPreviewFilename;
        }

        protected void CreatePreviewImage(string filename, Stream outputStream, WriterSettings writerSettings, int width, int height)
        {
            using (ImageReader reader = ImageReader.Create(filename))
            {
                CreatePreviewImage(reader, outputStream, writerSettings, width, height);
            }
        }

        protected void CreatePreviewImage(ImageReader reader, Stream outputStream, WriterSettings writerSettings, int width, int height)
        {
            // The source size replaces the requested size only when both requested sides exceed
            // the source. A 200x150 source asked for 290x290 stays 200x150, while a 400x150 source
            // keeps the requested 290x290.
            if (width > reader.Width && height > reader.Height)
            {
                width = reader.Width;
                height = reader.Height;
            }

            // Previews always use nearest-neighbor sampling, whatever quality the request asks
            // for. Reader, resize and writer are chained and run once by Pipeline.Run.
            using (Resize resize = new Resize(width, height, ResizeInterpolationMode.NearestNeighbor, ResizeMode.PreserveAll))
            {
                using (ImageWriter writer = ImageWriter.Create(outputStream, writerSettings))
                {
                    Pipeline.Run(reader + resize + writer);
                }
            }
        }

        protected virtual FileFormat GetFileFormat(string filename, bool useLosslessCompression)
        {
            return Utils.GetFileFormat(filename, useLosslessCompression);
        }

        protected void PutToResponse(string filename, HttpResponse response, FileFormat fileFormat, ProcessImageDelegate processImage)
        {
            // The content type comes from the format, and the delegate fills the output stream.
            // CompleteRequest then skips the remaining pipeline events so nothing more is
            // appended.
            response.ContentType = Utils.CreateContentType(fileFormat);
            response.Clear();
            processImage(filename, response.OutputStream);
            response.Flush();
            HttpContext.Current.ApplicationInstance.CompleteRequest();
        }

        protected void PutToResponse(string filename, HttpResponse response, string resultFileName, string downloadToken, ProcessImageDelegate processImage)
        {
            // Works like the inline writer, but the result is sent as an attachment named
            // resultFileName. A fileDownloadToken cookie echoes downloadToken back to the page.
            response.ContentType = "application/octet-stream";
            response.Clear();
            response.AddHeader("Content-Disposition", "attachment; filename=" + resultFileName);
            response.AppendCookie(new HttpCookie("fileDownloadToken", downloadToken));
            processImage(filename, response.OutputStream);
            response.Flush();
            HttpContext.Current.ApplicationInstance.CompleteRequest();
        }

        protected void PutToResponse(HttpResponse response, List<string> files, string archiveName, string downloadToken)
        {
            // Zips every path in files straight into the response with normal compression. The
            // empty Charset keeps a charset suffix off the zip content type.
            response.ContentType = "application/zip";
            response.Clear();
            response.Charset = "";
            response.AddHeader("content-disposition", string.Format("attachment;filename={0}", archiveName));
            response.AppendCookie(new HttpCookie("fileDownloadToken", downloadToken));
            ZipHelper.ZipFiles(response.OutputStream, files, CompressionOption.Normal);
            response.Flush();
            HttpContext.Current.ApplicationInstance.CompleteRequest();
        }
    }
}
