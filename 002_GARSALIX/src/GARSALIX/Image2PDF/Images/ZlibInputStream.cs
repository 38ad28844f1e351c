namespace GARSALIX.Image2PDF.Images {
    using System.IO;
    using System.IO.Compression;

    /// <summary>
    /// Reads a zlib stream: the 2-byte header is skipped and DeflateStream inflates the rest; the
    /// Adler-32 after the deflate data is not checked.
    /// </summary>
    internal class ZlibInputStream : DeflateStream {
        internal ZlibInputStream(Stream input) : base(SkipHeader(input), CompressionMode.Decompress) {
        }

        private static Stream SkipHeader(Stream input) {
            input.ReadByte();
            input.ReadByte();
            return input;
        }
    }
}
