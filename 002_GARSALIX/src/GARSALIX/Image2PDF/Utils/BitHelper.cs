/*
 * Reads bit fields most significant bit first from a byte stream, and writes integers in
 * big-endian order. The caller holds the current byte and the count of its unread low bits, and
 * passes both back on every call.
 */
using System.IO;

namespace GARSALIX.Image2PDF.Utils
{
    internal class BitHelper
	{
		public BitHelper() { }

		public static bool ReadBits(int bitCount, BinaryReader reader, ref byte currentByte, ref int bitsLeft, out int value)
		{
			bool retValue = true;

			value = 0;
			int shift = 0;
			int size = 0;

			// Example: byte 10110100 with 8 bits left and a count of 3 shifts by 5 and masks 3
			// bits, giving 101 = 5 with 5 bits left.
			if (bitCount <= bitsLeft)//enough bits in the current byte to supply the requirment
			{
				shift = bitsLeft - bitCount;
				size = bitCount;

				value = (currentByte >> shift) & masks[size];

				bitsLeft = bitsLeft - bitCount;

				if (bitsLeft == 0)
				{
					// At the end of the stream, ReadByte returns -1, so the method returns false
					// and bitsLeft stays 0.
					int readValue1 = reader.BaseStream.ReadByte();
					if (readValue1 >= 0)
					{
						currentByte = (byte)readValue1;
						bitsLeft = 8;
					}
					else
					{
						retValue = false;
					}
				}
			}
			else
			{
				// Takes the remaining bits, then whole bytes, then the top of one more byte, each
				// shifted into place; BinaryReader.ReadByte throws at the end of the stream.
				size = bitsLeft;
				shift = 0;

				int _bitsCopied = bitsLeft;
				int _bitsToRemained = bitCount - _bitsCopied;

				while (true)
				{
					int tmp = (currentByte >> shift) & masks[size];

					tmp = tmp << _bitsToRemained;

					value = value + tmp;

					bitCount = bitCount - _bitsCopied;

					if (bitCount == 0)
					{
						if (bitsLeft == 8)
						{
							currentByte = (byte)reader.ReadByte();
						}

						break;
					}

					currentByte = (byte)reader.ReadByte();

					bitsLeft = 8;

					if (bitCount >= 8)
					{
						_bitsCopied = 8;
						size = 8;

						_bitsToRemained = bitCount - _bitsCopied;
					}
					else
					{
						_bitsCopied = bitCount;
						size = _bitsCopied;
						shift = 8 - _bitsCopied;

						_bitsToRemained = 0;

						bitsLeft = bitsLeft - _bitsCopied;
					}
				}
			}

			return retValue;
		}

		/// <summary>
		/// 0x01020304 is written as 01 02 03 04.
		/// </summary>
		internal static void WriteBigEndian(Stream stream, int value)
		{
			stream.WriteByte((byte)((value >> 24) & 0xFF));
			stream.WriteByte((byte)((value >> 16) & 0xFF));
			stream.WriteByte((byte)((value >> 8) & 0xFF));
			stream.WriteByte((byte)(value & 0xFF));
		}

		internal static void WriteBigEndian(Stream stream, short value)
		{
			stream.WriteByte((byte)((value >> 8) & 0xFF));
			stream.WriteByte((byte)(value & 0xFF));
		}

        /// <summary>
        /// masks[n] has the low n bits set, for n from 0 to 8.
        /// </summary>
        private static byte[] masks = new byte[] { 0, 1, 3, 7, 15, 31, 63, 127, 255 };
    }
}
