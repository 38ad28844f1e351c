namespace dallelor {
    using System.IO.Compression;

    /// <summary>
    /// Settings of the deflater stream pdf4net_symbol03.pdf4net_symbol01.
    /// </summary>
    internal class seldenor {
        internal CompressionLevel Level = CompressionLevel.Optimal;
    }
}
