namespace GARSALIX.Image2PDF.Contents {
    using System.IO;
    using System.IO.Compression;

    /// <summary>
    /// Writes a zlib stream, as /FlateDecode needs: the header 78 9C, the deflate data from
    /// DeflateStream, and on Finish() the Adler-32 of the input, big-endian. The output
    /// stream is left open.
    /// </summary>
    internal class ZlibOutputStream : DeflateStream {
        private Stream output;
        private int adlerA = 1;
        private int adlerB = 0;
        private bool written = false;

        internal ZlibOutputStream(Stream output, DeflaterSettings deflater)
            : base(WriteHeader(output), deflater.Level, true) {
            this.output = output;
        }

        private static Stream WriteHeader(Stream output) {
            output.WriteByte(0x78);
            output.WriteByte(0x9C);
            return output;
        }

        public override void Write(byte[] buffer, int offset, int count) {
            for (int i = offset; i < offset + count; i++) {
                adlerA = (adlerA + buffer[i]) % 65521;
                adlerB = (adlerB + adlerA) % 65521;
            }
            written = written || count > 0;
            base.Write(buffer, offset, count);
        }

        /// <summary>
        /// Ends the deflate data and writes the Adler-32; nothing may be written afterwards.
        /// </summary>
        internal void Finish() {
            Close();
            // DeflateStream writes no block for empty input, and zlib needs an empty final one.
            if (!written) {
                output.WriteByte(0x03);
                output.WriteByte(0x00);
            }
            global::GARSALIX.Image2PDF.Utils.BitHelper.WriteBigEndian(output, (adlerB << 16) | adlerA);
        }
    }
}
