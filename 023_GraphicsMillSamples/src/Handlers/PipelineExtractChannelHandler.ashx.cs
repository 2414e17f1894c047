/*
 * Splits a gallery image into its colour channels, using a channel splitter picked by the source
 * colour space. In preview mode, one channel of a temporary resized copy is streamed to the
 * response and the copy is then deleted. Otherwise each requested channel is written as a JPEG
 * file under TempPath in a single pipeline pass. Those files are zipped together with the original
 * image, and the channel files are deleted while the original stays.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Web;
using Dalrivex.GraphicsMill;
using Dalrivex.GraphicsMill.Codecs;
using GraphicsMillSamples.Tools;

namespace GraphicsMillSamples.Handlers
{
    public class PipelineExtractChannelHandler : BaseImageHandler
    {        
        public override void ProcessRequest(HttpContext context)
        {
            // Runs before the fields _imageId, _isPreview, _request and _response are read below.
            base.ProcessRequest(context);

            var imageItem = Gallery.Get(this._imageId);

            var fileFormat = GetFileFormat(imageItem.Path, false);

            if (this._isPreview)
            {                
                // A missing thumbWidth or thumbHeight converts to 0, since Convert.ToInt32 returns
                // 0 for a null string.
                string preview = ResizeToPreview(imageItem.Path, fileFormat, Convert.ToInt32(this._request["thumbWidth"]),
                                                 Convert.ToInt32(this._request["thumbHeight"]));                

                // The channel value must name a Channel member, such as First, or Enum.Parse
                // throws.
                var channel = (Channel)Enum.Parse(typeof(Channel), this._request["channel"]);

                PutToResponse(preview, this._response, fileFormat, (filename, outputStream) =>
                                                                     {                
                                                                         ExtractChannel(filename, outputStream, Utils.MakeWriterSettings(fileFormat), channel);
                                                                     });

                File.Delete(preview);
            }
            else
            {
                var imageChannels = new List<ImageChannel>();
                // GetValues gathers every "channel" value, so one request can ask for several
                // channels.
                var channels = Array.ConvertAll(this._request.QueryString.GetValues("channel"), x => (Channel)Enum.Parse(typeof(Channel), x));
                for (int i = 0; i < channels.Length; i++)
                {
                    // Example: an item named photo.jpg with Channel.Third of an RGB image gives
                    // photo.ChannelRed, with the lower-cased format name as the extension.
                    string copyName = string.Format("{0}.Channel{1}.{2}", Path.GetFileNameWithoutExtension(imageItem.Name), GetChannelName(channels[i], imageItem.Path), fileFormat.ToString().ToLower());
                    imageChannels.Add(new ImageChannel(channels[i], HttpContext.Current.Server.MapPath(Path.Combine(TempPath, copyName))));
                }

                ExtractChannels(imageItem.Path, imageChannels);

                List<string> archiveFiles = new List<string> {imageItem.Path};
                archiveFiles.AddRange(imageChannels.Select(x => x.ImagePath).ToList());

                PutToResponse(this._response, archiveFiles, string.Format("{0}.ExtractChannels.zip", imageItem.Name), _request.QueryString["downloadToken"]);

                // Full paths are compared case-insensitively, so the original, listed first, is
                // never deleted while every generated channel file is.
                foreach (var path in archiveFiles)
                {
                    if (!string.Equals(Path.GetFullPath(path), Path.GetFullPath(imageItem.Path), StringComparison.OrdinalIgnoreCase))
                    {
                        File.Delete(path);
                    }
                }
            }            
        }

        #region Code snippet
        private void ExtractChannel(string filename, Stream outputStream, WriterSettings writerSettings, Channel channel)
        {
            using (var imageReader = ImageReader.Create(filename))
                using (var channelSplitter = GetChannelSplitter(imageReader))
                    using (var imageWriter = ImageWriter.Create(outputStream, writerSettings))
                    {
                        // Only the requested channel gets a writer; the splitter's other outputs
                        // stay unset.
                        channelSplitter[channel] = imageWriter;
                        Pipeline.Run(imageReader + channelSplitter);
                    }
        }

        private struct ImageChannel
        {
            public Channel Channel;
            public string ImagePath;

            public ImageChannel(Channel channel, string imagePath)
            {
                this.Channel = channel;
                this.ImagePath = imagePath;
            }
        }

        private void ExtractChannels(string filename, List<ImageChannel> imageChannels)
        {
            using (var imageReader = ImageReader.Create(filename))
            using (var channelSplitter = GetChannelSplitter(imageReader))
            {
                // Every writer is attached before the run, so one read of the source feeds all the
                // requested channels.
                foreach (ImageChannel imageChannel in imageChannels)
                    channelSplitter[imageChannel.Channel] = ImageWriter.Create(imageChannel.ImagePath, new JpegSettings());

                Pipeline.Run(imageReader + channelSplitter);
                // The writers are not in using blocks, so they are disposed here after the run.
                foreach (ImageChannel imageChannel in imageChannels)
                    channelSplitter[imageChannel.Channel].Dispose();
            }
        }

        /// <summary>
        /// Any colour space other than grayscale or CMYK falls through to the RGB splitter.
        /// </summary>
        private ChannelSplitter GetChannelSplitter(ImageReader reader)
        {
            switch (reader.PixelFormat.ColorSpace)
            {
                case ColorSpace.Grayscale:                    
                    return new GrayscaleChannelSplitter();
                case ColorSpace.Cmyk:
                    return new CmykChannelSplitter();
                default: // RGB
                    return new RgbChannelSplitter();
            }
        }
        #endregion Code snippet
        
        /// <summary>
        /// Opens the file to read its colour space. CMYK channels, and RGB channels other than the
        /// first three, keep their enum names. RGB First, Second and Third are named Blue, Green
        /// and Red, and every other colour space gives Grey.
        /// </summary>
        private string GetChannelName(Channel channel, string filename)
        {
            using (var reader = ImageReader.Create(filename))
            {
                if (reader.PixelFormat.ColorSpace == ColorSpace.Cmyk)
                    return channel.ToString();                

                if (reader.PixelFormat.ColorSpace == ColorSpace.Rgb)
                {
                    switch (channel)
                    {
                        case Channel.First:
                            return "Blue";
                        case Channel.Second:
                            return "Green";
                        case Channel.Third:
                            return "Red";
                        default:
                            return channel.ToString();
                    }
                }

                return "Grey";
            }
        }
    }
}
