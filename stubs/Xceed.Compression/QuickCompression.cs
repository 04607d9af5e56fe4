// Stand-in for the outside Xceed.Compression component: the members 006 and 013 call, handing
// on to the framework's DeflateStream. Licenser only keeps the key it is given.
using System.IO;
using System.IO.Compression;

namespace Xceed.Compression
{
    public enum CompressionMethod
    {
        Deflated
    }

    public enum CompressionLevel
    {
        Highest
    }

    public static class Licenser
    {
        public static string LicenseKey { get; set; }
    }

    public static class QuickCompression
    {
        public static byte[] Compress(byte[] buffer, CompressionMethod method, CompressionLevel level)
        {
            var output = new MemoryStream();
            using (var deflate = new DeflateStream(output, System.IO.Compression.CompressionLevel.Optimal))
                deflate.Write(buffer, 0, buffer.Length);
            return output.ToArray();
        }

        public static byte[] Decompress(byte[] buffer, CompressionMethod method)
        {
            var output = new MemoryStream();
            using (var deflate = new DeflateStream(new MemoryStream(buffer), CompressionMode.Decompress))
                deflate.CopyTo(output);
            return output.ToArray();
        }
    }
}
