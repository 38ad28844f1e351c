namespace GARSALIX.Image2PDF.Filters {
    using System.IO;

    /// <summary>
    /// LZWDecode as PDF defines it with EarlyChange 1: codes of 9 to 12 bits, most significant bit
    /// first, 256 clears the table and 257 ends the data.
    /// </summary>
    internal class LzwDecoder {
        internal byte[] Decode(byte[] data) {
            MemoryStream output = new MemoryStream();
            byte[][] table = new byte[4096][];
            for (int i = 0; i < 256; i++) {
                table[i] = new byte[] { (byte)i };
            }
            int nextCode = 258;
            int codeLength = 9;
            byte[] previous = null;
            int bits = 0;
            int bitCount = 0;
            for (int index = 0; index < data.Length; index++) {
                bits = (bits << 8) | data[index];
                bitCount += 8;
                while (bitCount >= codeLength) {
                    bitCount -= codeLength;
                    int code = (bits >> bitCount) & ((1 << codeLength) - 1);
                    if (code == 257) { return output.ToArray(); }
                    if (code == 256) {
                        nextCode = 258;
                        codeLength = 9;
                        previous = null;
                        continue;
                    }
                    // A code not yet in the table can only be the one being added: the previous
                    // string followed by its own first byte.
                    byte[] entry = code < nextCode ? table[code] : null;
                    if (previous != null && nextCode < 4096) {
                        byte[] added = new byte[previous.Length + 1];
                        previous.CopyTo(added, 0);
                        added[previous.Length] = entry != null ? entry[0] : previous[0];
                        table[nextCode++] = added;
                        entry = entry ?? added;
                        // EarlyChange 1: the code grows one entry before the table fills its width.
                        if (nextCode + 1 == (1 << codeLength) && codeLength < 12) { codeLength++; }
                    }
                    output.Write(entry, 0, entry.Length);
                    previous = entry;
                }
            }
            return output.ToArray();
        }
    }
}
