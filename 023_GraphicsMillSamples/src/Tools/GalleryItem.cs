/*
 * Plain value bag linking a gallery id and name to an image file path.
 */
using Dalrivex.GraphicsMill.Codecs;
using System.IO;

namespace GraphicsMillSamples.Tools
{
   public struct GalleryItem
   {
      public string Id;
      public string Name;
      public string Path;
   }
}
