using System.Collections.Generic;
using System.IO;
using System.IO.Packaging;

namespace GraphicsMillSamples.Tools
{
    /// <summary>
    /// Writes files into a ZIP archive, each under its own name.
    /// </summary>
    public static class ZipHelper
    {
        public static void ZipFiles(Stream output, List<string> files, CompressionOption compressionOption)
        {
            // The package is built in memory, as the response stream cannot seek.
            using (var buffer = new MemoryStream())
            {
                using (Package package = Package.Open(buffer, FileMode.Create))
                {
                    foreach (string file in files)
                    {
                        var uri = PackUriHelper.CreatePartUri(new System.Uri(Path.GetFileName(file), System.UriKind.Relative));
                        PackagePart part = package.CreatePart(uri, System.Net.Mime.MediaTypeNames.Application.Octet, compressionOption);
                        using (Stream input = File.OpenRead(file))
                        using (Stream partStream = part.GetStream())
                            input.CopyTo(partStream);
                    }
                }
                buffer.WriteTo(output);
            }
        }
    }
}
