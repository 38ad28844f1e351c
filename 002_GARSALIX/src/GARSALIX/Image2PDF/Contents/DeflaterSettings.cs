namespace GARSALIX.Image2PDF.Contents {
    using System.IO.Compression;

    /// <summary>
    /// Settings of the deflater stream ZlibOutputStream.
    /// </summary>
    internal class DeflaterSettings {
        internal CompressionLevel Level = CompressionLevel.Optimal;
    }
}
