/*
 * Pairs a name with a file path; the constructor sets both fields.
 */
namespace GraphicsMillSamples.Tools
{
    public struct ArchiveFile
    {
        public string Name;
        public string Path;

        public ArchiveFile(string name, string path)
        {
            this.Name = name;
            this.Path = path;
        }
    }
}
